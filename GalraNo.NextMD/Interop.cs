using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// Creates the practice management system's COM components for the portal. A component is created
    /// by its ProgId (registered where the practice management system is installed); where it is not
    /// registered (as on a machine without COM), creating it throws.
    /// </summary>
    public static partial class ComObjects
    {
        private const string EPMNextMDTaskProgId = "NGEPMNextMDTask.NGCEPMAppointmentTask";

        /// <summary>The component that makes the practice's task for an appointment booked on the portal.</summary>
        /// <param name="executableFolder">The folder of the calling program, where the component is installed.</param>
        public static object CreateEPMNextMDTask(string executableFolder)
        {
            return new NGCEPMAppointmentTaskProxy(CreateObject(EPMNextMDTaskProgId));
        }

        // The EHR's document controls. No source gives their ProgId; it is named after the component.
        private const string NGEMRControlsProgId = "NGEMRControls.NGEMRControls";

        /// <summary>The EHR's document controls, which export a chart document.</summary>
        /// <param name="executableFolder">The folder of the calling program, where the component is installed.</param>
        public static INGEMRControls CreateNGEMRControls(string executableFolder)
        {
            return new NGEMRControlsProxy(CreateObject(NGEMRControlsProgId));
        }

        private static object CreateObject(string progId)
        {
            Type type = null;
            try
            {
                type = Type.GetTypeFromProgID(progId);
            }
            catch (Exception)
            {
                // No COM registry on this machine.
            }
            if (type == null)
                throw new COMException("Class not registered: " + progId);
            return Activator.CreateInstance(type);
        }
    }

    /// <summary>Late-bound access to the appointment task component; disposing it releases the component.</summary>
    public class NGCEPMAppointmentTaskProxy : IDisposable
    {
        private object m_Component;

        public NGCEPMAppointmentTaskProxy(object component)
        {
            m_Component = component;
        }

        public string DSN
        {
            get { return (string)Get("DSN"); }
            set { Set("DSN", value); }
        }

        public string DBUser
        {
            get { return (string)Get("DBUser"); }
            set { Set("DBUser", value); }
        }

        public string DBPassword
        {
            get { return (string)Get("DBPassword"); }
            set { Set("DBPassword", value); }
        }

        public int User
        {
            get { return Convert.ToInt32(Get("User")); }
            set { Set("User", value); }
        }

        public string EnterpriseID
        {
            get { return (string)Get("EnterpriseID"); }
            set { Set("EnterpriseID", value); }
        }

        public string PracticeID
        {
            get { return (string)Get("PracticeID"); }
            set { Set("PracticeID", value); }
        }

        /// <summary>Connects the component to the data source its DSN, DBUser and DBPassword name.</summary>
        public void InitDSN()
        {
            Invoke("InitDSN");
        }

        /// <summary>Makes the practice's task for the person's appointment.</summary>
        public void CheckNextMDAppointment(string appointmentId, string personId)
        {
            Invoke("CheckNextMDAppointment", appointmentId, personId);
        }

        private object Get(string name)
        {
            return m_Component.GetType().InvokeMember(name, BindingFlags.GetProperty, null, m_Component, null);
        }

        private void Set(string name, object value)
        {
            m_Component.GetType().InvokeMember(name, BindingFlags.SetProperty, null, m_Component, new object[] { value });
        }

        private object Invoke(string name, params object[] args)
        {
            return m_Component.GetType().InvokeMember(name, BindingFlags.InvokeMethod, null, m_Component, args);
        }

        public void Dispose()
        {
            if (m_Component != null && Marshal.IsComObject(m_Component))
                Marshal.ReleaseComObject(m_Component);
            m_Component = null;
        }
    }
}

// The NextMD half imports these namespaces under its own name; their types are declared once, in
// GalraNo.GaldaRel.Interop (above) and GalraNo.GaldaRel.Guardian (Patients.cs).
namespace GalraNo.NextMD.Interop { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Guardian { internal static class NamespaceMarker { } }

namespace GalraNo.GaldaRel.Interop
{

    /// <summary>The EHR's document controls: a chart document's content.</summary>
    public interface INGEMRControls : IDisposable
    {
        System.IO.MemoryStream ExportDocument(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, string documentId);
    }

    /// <summary>Late-bound access to the document controls component; disposing it releases the component.</summary>
    public class NGEMRControlsProxy : INGEMRControls
    {
        private object m_Component;

        public NGEMRControlsProxy(object component)
        {
            m_Component = component;
        }

        /// <summary>The document's content, as the component exports it (bytes) for the database's DSN.</summary>
        public System.IO.MemoryStream ExportDocument(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, string documentId)
        {
            object data = m_Component.GetType().InvokeMember("ExportDocument", BindingFlags.InvokeMethod, null, m_Component,
                new object[] { cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, documentId });
            byte[] bytes = data as byte[];
            return bytes == null ? null : new System.IO.MemoryStream(bytes);
        }

        public void Dispose()
        {
            if (m_Component != null && Marshal.IsComObject(m_Component))
                Marshal.ReleaseComObject(m_Component);
            m_Component = null;
        }
    }
}
