/*
 * Wraps an imaging control from an assembly loaded at run time and drives it entirely by
 * reflection. The factory checks that the DLL exists in the given folder before constructing. The
 * constructor loads the DLL, resolves the control type by full name and creates one instance with
 * its parameterless constructor. Each public method looks up its target by name on every call and
 * invokes it on that shared instance, so the control must expose a matching public member.
 * ConvertToBitmap shows the expected order: Open, then GetBitmap, then Close.
 */
using System;
using System.Reflection;
using System.IO;
using System.Drawing;

namespace ASPOSEWrapper.Interop
{
    [Serializable]
    public class NGImageViewerProxy : INGImageViewerProxy
    {
        /// <summary>
        /// The control instance every call is invoked on. It is set to null on disposal, after
        /// which instance calls fail inside Invoke.
        /// </summary>
        private object m_Instance;
        /// <summary>
        /// Resolved once in the constructor and reused for every method lookup and for finding the
        /// enum in SetUser.
        /// </summary>
        private Type m_Type;

        /// <summary>
        /// Throws FileNotFoundException when the DLL is absent, before any load is attempted.
        /// </summary>
        public static INGImageViewerProxy CreateImageViewerProxy(string componentsFolder)
        {
            if (File.Exists(Path.Combine(componentsFolder, "GalraNo.ImagingControl.dll")))
            {
                return new NGImageViewerProxy(componentsFolder);
            }
            else
            {
                throw new System.IO.FileNotFoundException("Can not locate Assembly : GalraNo.ImagingControl.dll");
            }
        }

        public NGImageViewerProxy(string componentsFolder)
        {
            Assembly asm = Assembly.LoadFrom(Path.Combine(componentsFolder, "GalraNo.ImagingControl.dll"));
            m_Type = asm.GetType("GalraNo.ImagingControl.NGImagingControl");
            m_Instance = Activator.CreateInstance(m_Type);
        }

        /// <summary>
        /// Dispose(true) only clears the instance field, so the finalizer and the IDisposable path
        /// end in the same state.
        /// </summary>
        ~NGImageViewerProxy()
        {
            try
            {
                m_Instance = null;
            }
            catch { }

            Dispose(true);
        }
        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_Instance = null;
            }
        }
        #region IDisposable Members

        /// <summary>
        /// Explicitly implemented, so it is reached only through an IDisposable or
        /// INGImageViewerProxy reference, as in a using block. SuppressFinalize stops the finalizer
        /// from running afterwards.
        /// </summary>
        void IDisposable.Dispose()
        {
            GC.SuppressFinalize(this);
            Dispose(true);
        }

        #endregion

        public void ConvertToBitmap(string sourceFile, string destFile)
        {
            Open(sourceFile);
            // The using block disposes the bitmap once it has been saved to destFile.
            using (Bitmap bmp = GetBitmap())
            {
                bmp.Save(destFile);
            }
            Close();
        }

        public void Open(string path)
        {
            MethodInfo methodToCall = m_Type.GetMethod("Open");
            // Exceptions raised by the control reach the caller wrapped in
            // TargetInvocationException.
            methodToCall.Invoke(m_Instance, new object[] { path });
        }

        public void OpenIcs(string DocumentId)
        {
            MethodInfo methodToCall = m_Type.GetMethod("OpenIcs");
            methodToCall.Invoke(m_Instance, new object[] { DocumentId });
        }

        /// <summary>
        /// OpenEmr, LoadAnnotationsFromFile, SetUser and SetSilentMode are not on
        /// INGImageViewerProxy, so callers need an NGImageViewerProxy reference to use them. Here
        /// the signature lookup picks the overload that takes one string.
        /// </summary>
        public void OpenEmr(string ImageId)
        {
            MethodInfo methodToCall = m_Type.GetMethod("OpenEmr", new Type[] { typeof(string) });
            methodToCall.Invoke(m_Instance, new object[] { ImageId });
        }

        public bool NavigateFirstPage()
        {
            MethodInfo methodToCall = m_Type.GetMethod("NavigateFirstPage");
            // The cast unboxes the returned object, so the control's method must return bool.
            return (bool)methodToCall.Invoke(m_Instance, null);
        }

        public bool NavigateNextPage()
        {
            MethodInfo methodToCall = m_Type.GetMethod("NavigateNextPage");
            return (bool)methodToCall.Invoke(m_Instance, null);
        }

        public bool AnnotationShow(bool Visible)
        {
            MethodInfo methodToCall = m_Type.GetMethod("AnnotationShow");
            return (bool)methodToCall.Invoke(m_Instance, new object[] { Visible });
        }

        public System.Drawing.Bitmap GetBitmap()
        {
            MethodInfo methodToCall = m_Type.GetMethod("GetBitmap");
            return (Bitmap)methodToCall.Invoke(m_Instance, null);
        }

        public void LoadAnnotationsFromFile(string path, int page, bool append)
        {
            MethodInfo methodToCall = m_Type.GetMethod("LoadAnnotationsFromFile");
            methodToCall.Invoke(m_Instance, new object[] { path, page, append });
        }

        public void SetUser(string EHRUserId)
        {
            // The enum type comes from the control's own assembly. Enum.Parse selects its member
            // named user_id, which is passed with the id to the SetEnvironmentValue overload
            // taking that enum and a string.
            Type enumType = m_Type.Assembly.GetType("GalraNo.ImagingControl.enumEnvironmentInfo");
            object enumObj = Activator.CreateInstance(enumType);
            enumObj = Enum.Parse(enumType, "user_id");

            MethodInfo methodToCall = m_Type.GetMethod("SetEnvironmentValue", new Type[] { enumType, typeof(string) });
            methodToCall.Invoke(m_Instance, new object[] { enumObj, EHRUserId });
        }

        public void SetSilentMode(bool flag)
        {
            MethodInfo methodToCall = m_Type.GetMethod("SetSilentMode", new Type[] { typeof(bool) });
            methodToCall.Invoke(m_Instance, new object[] { flag });

        }

        public void Close()
        {
            MethodInfo methodToCall = m_Type.GetMethod("Close");
            methodToCall.Invoke(m_Instance, null);
        }
    }
}
