/*
 * Manages the engine's user dictionary through the shared ImGearRecOutputManager.engineHandle.
 * Load or Create opens a dictionary and sets m_IsOpened; the first editing, saving or listing call
 * then opens a maintenance session through CheckError, and Close ends that session before clearing
 * the open flag. Load and Create call Close first, so switching dictionaries ends any previous
 * session. Listing repeats the engine's first and next calls into one reused 256-character buffer
 * until the end-of-enumeration status comes back.
 */
using System;
using System.Collections;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
    public sealed class ImGearRecUserDictionary
    {
        /// <summary>
        /// Status that ends an enumeration; any other status seen inside the listing loops goes to
        /// ThrowOnError.
        /// </summary>
        private const int EndOfEnumeration = 315403;

        private bool m_IsOpened = false;
        private bool m_InitSectionOpened = false;

        internal ImGearRecUserDictionary()
        {
        }

        #region Private functions

        /// <summary>
        /// Gate for every editing, saving and listing call: it rejects use before Load or Create
        /// and opens the maintenance session only once per opened dictionary.
        /// </summary>
        private void CheckError()
        {
            if (!m_IsOpened)
            {
                Core.ImGearException.ThrowError(Core.ImGearErrorCodes.INVALID_OPERATION, "User dictionary must be open.");
            }
            if (!m_InitSectionOpened)
            {
                int status = NativeRecognition.kRecOpenMaintenanceUD(ImGearRecOutputManager.engineHandle);
                RecognitionErrors.ThrowOnError(status);

                m_InitSectionOpened = true;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Does not call CheckError, so it queries the engine whether or not a dictionary is open;
        /// any nonzero save-required value reads as true.
        /// </summary>
        public bool Modified
        {
            get
            {
                int pIsSaveReq = 0;
                int status = NativeRecognition.kRecGetUDState(ImGearRecOutputManager.engineHandle, out pIsSaveReq);
                RecognitionErrors.ThrowOnError(status);

                return (pIsSaveReq != 0);
            }
        }

        #endregion

        #region Public functions

        public void Close()
        {
            if (m_IsOpened)
            {
                if (m_InitSectionOpened)
                {
                    // If closing the session fails, ThrowOnError throws before either flag is
                    // cleared, so the object still counts as open.
                    int status = NativeRecognition.kRecCloseMaintenanceUD(ImGearRecOutputManager.engineHandle);
                    RecognitionErrors.ThrowOnError(status);
                    m_InitSectionOpened = false;
                }

                m_IsOpened = false;
            }
        }

        public void Load(string path)
        {
            Load(path, null);
        }

        public void Load(string path, string defaultSectionName)
        {
            Close();

            int status = 0;
            // A null section name is sent as IntPtr.Zero here, while Create passes its null
            // directly.
            if (defaultSectionName == null)
            {
                status = NativeRecognition.kRecSetUserDictionary(ImGearRecOutputManager.engineHandle, path, IntPtr.Zero);
            }
            else
            {
                status = NativeRecognition.kRecSetUserDictionary(ImGearRecOutputManager.engineHandle, path, defaultSectionName);
            }

            RecognitionErrors.ThrowOnError(status);

            m_IsOpened = true;
        }

        public void Create()
        {
            Create(null);
        }

        public void Create(string defaultSectionName)
        {
            Close();

            // The same engine call as Load, but with a null path.
            int status = NativeRecognition.kRecSetUserDictionary(ImGearRecOutputManager.engineHandle, null, defaultSectionName);
            RecognitionErrors.ThrowOnError(status);

            m_IsOpened = true;
        }

        public void Save(string path)
        {
            CheckError();

            // Always saved in the TEXT style.
            int status = NativeRecognition.kRecSaveUD(ImGearRecOutputManager.engineHandle, path, UDSAVESTYLE.TEXT);
            RecognitionErrors.ThrowOnError(status);
        }

        public void AddItem(ImGearRecUDItem item)
        {
            CheckError();

            int status = NativeRecognition.kRecAddItemUD(ImGearRecOutputManager.engineHandle, item.SectionName, item.ItemText, (item.IsRegExp ? 1 : 0));
            RecognitionErrors.ThrowOnError(status);
        }

        public void DeleteItem(ImGearRecUDItem item)
        {
            CheckError();

            int status = NativeRecognition.kRecDeleteItemUD(ImGearRecOutputManager.engineHandle, item.SectionName, item.ItemText, (item.IsRegExp ? 1 : 0));
            RecognitionErrors.ThrowOnError(status);
        }

        public ImGearRecUDItem[] GetItems(string sectionName)
        {
            CheckError();

            ArrayList list = new ArrayList();

            System.Text.StringBuilder path = new System.Text.StringBuilder(256);
            uint isRegExp;
            // The same StringBuilder receives each item, with its capacity passed as the buffer
            // size; each item is tagged with the requested section name, and when the first call
            // already returns EndOfEnumeration the result is an empty array.
            int status = NativeRecognition.kRecGetFirstItemUD(ImGearRecOutputManager.engineHandle, sectionName, path, path.Capacity, out isRegExp);
            while (status != EndOfEnumeration)
            {
                RecognitionErrors.ThrowOnError(status);

                ImGearRecUDItem item = new ImGearRecUDItem(sectionName, path.ToString(), (isRegExp == 0 ? false : true));
                list.Add(item);

                status = NativeRecognition.kRecGetNextItemUD(ImGearRecOutputManager.engineHandle, path, path.Capacity, out isRegExp);
            }

            return (ImGearRecUDItem[])list.ToArray(typeof(ImGearRecUDItem));
        }

        public string[] GetSections()
        {
            CheckError();

            ArrayList list = new ArrayList();

            System.Text.StringBuilder path = new System.Text.StringBuilder(256);
            // Works like GetItems, but collects only the section names.
            int status = NativeRecognition.kRecGetFirstSectionUD(ImGearRecOutputManager.engineHandle, path, path.Capacity);
            while (status != EndOfEnumeration)
            {
                RecognitionErrors.ThrowOnError(status);

                list.Add(path.ToString());

                status = NativeRecognition.kRecGetNextSectionUD(ImGearRecOutputManager.engineHandle, path, path.Capacity);
            }

            return (string[])list.ToArray(typeof(string));
        }

        #endregion
    }
}
