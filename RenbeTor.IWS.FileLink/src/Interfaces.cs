/*
 * Declares the COM-facing contracts of the assembly and the internal delegates behind them.
 * IMDWClassHandlerEvents is a dispatch-only event interface whose handlers can write back through
 * ref parameters, and IMDWClassHandler exposes the write calls. IPreferences and IConfiguration
 * describe the settings object and its registry loader, implemented by Preferences and
 * Configuration. IPrintImage and the _Internal delegates stay hidden from COM; the remote handler
 * delegates are the event types of RemotableClassWrapper.
 */
using System;
using System.Runtime.InteropServices;

#region IMDWClassHandler
namespace RenbeTor.IWS.FileLink
{
    [ComVisible(false)]
    public delegate void OnFileWriteStarted();
    [ComVisible(false)]
    public delegate void OnFileWriteCompleted(ref string[] FileList);
    [ComVisible(false)]
    public delegate void OnFileWriteError(int ErrorID, string Msg, ref bool Handled);	
}
#endregion

namespace RenbeTor.IWS.FileLink
{
    /// <summary>
    /// InterfaceIsIDispatch exposes these as late-bound dispatch members, so clients bind by the
    /// DispIds below; changing a DispId or the Guid changes what existing clients bind to.
    /// </summary>
    [ComVisible(true)]
    [Guid("46D49A88-C7EB-4153-8FFE-D60E76CFE1A7"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IMDWClassHandlerEvents
    {
        [DispId(1)]
        void FileWriteStarted();

        [DispId(2)]
        void FileWriteCompleted(ref string[] FileList);

        /// <summary>
        /// Handled is ref so a sink can report back that it dealt with the error.
        /// </summary>
        [DispId(3)]
        void FileWriteError(int ErrorID, string Msg, ref bool Handled);	
    }
}

namespace RenbeTor.IWS.FileLink
{
    [ComVisible(true)]
    [Guid("A409CCBF-ADF2-4487-A17E-B4F03C36D07B")]
    public interface IMDWClassHandler
    {
        [DispId(1)]
        void WriteSelectedFiles();

        [DispId(2)]
        void WriteSelectedFilesEx(string Test);
    }
}

#region IConfiguration
namespace RenbeTor.IWS.FileLink
{
    [ComVisible(true)]
    [Guid("5E1F3BEA-232F-4df9-8EF5-4EAB76350553")]
    public interface IPreferences
    {
        [DispId(1)]
        string EXTFileExtension { get; set; }

        [DispId(2)]
        bool EXTInterpAdded { get; set; }

        [DispId(3)]
        bool EXTTestRecorded { get; set; }

        [DispId(4)]
        bool EXTTestUpdated { get; set; }

        [DispId(5)]
        string FileOutputDirectory{ get; set; }

        [DispId(6)]
        string FileOutputPattern { get; set; }

        [DispId(7)]
        string FileOutputDateFormat { get; set; }

        [DispId(8)]
        string FileOutputDelimiter { get; set; }

        [DispId(9)]
        bool TFLInterpAdded { get; set; }

        [DispId(10)]
        bool TFLTestRecorded { get; set; }

        [DispId(11)]
        bool TFLTestUpdated { get; set; }

        [DispId(12)]
        bool XMLInterpAdded { get; set; }

        [DispId(13)]
        bool XMLTestRecorded { get; set; }

        [DispId(14)]
        bool XMLTestUpdated { get; set; }

        /// <summary>
        /// Hidden from COM clients; it is the save stamp that Configuration sets and compares.
        /// </summary>
        [ComVisible(false)]
        int Seq { get; set; }
    }

    [ComVisible(true)]
    [Guid("4ABC6340-8344-4bb0-B068-4E6EA8781BF4")]
    public interface IConfiguration
    {
        [DispId(1)]
        IPreferences Preferences { get; set; }

        [DispId(2)]
        void LoadPreferences();

        /// <summary>
        /// PreferenceType selects the hive: Global for the machine key, CurrentUser for the
        /// per-user key.
        /// </summary>
        [DispId(3)]
        void SavePreferences(PreferenceType PreferenceType);

        [DispId(4)]
        void LoadPreferencesByType(PreferenceType PreferenceType);
    }
}
#endregion

#region IPrintImage
namespace RenbeTor.IWS.FileLink
{
    [ComVisible(false)]
    delegate void OnFinishedEventHandler(Object sender, FinishedEventArgs e);

    [ComVisible(false)]
    delegate void OnFailedEventHandler(Object sender, FailedEventArgs e);
    
    [ComVisible(false)]
    interface IPrintImage: IDisposable
    {
        #region Events
        event OnFinishedEventHandler OnFinished;
        event OnFailedEventHandler OnFailed;
        #endregion

        #region Methods
        void WriteImage(int Timeout);
        #endregion
        
    }

}
#endregion

namespace RenbeTor.IWS.FileLink
{
    [ComVisible(false)]
    internal delegate void _InternalOnFileWriteStartedRemoteHandler();

    /// <summary>
    /// Unlike the public OnFileWriteCompleted, FileList is passed by value here, so a handler
    /// cannot replace the caller's array.
    /// </summary>
    [ComVisible(false)]
    internal delegate void _InternalOnFileWriteCompletedRemoteHandler(string[] FileList);

    [ComVisible(false)]
    internal delegate void _InternalOnFileWriteErrorRemoteHandler(int ErrorID, string Msg, ref bool Handled);
}
