// Stand-in for the device auto-detect ActiveX control (AUTODETECTXLib / AxAUTODETECTXLib): the control, which searched
// the serial ports for the ECG device, can't be had; this one finds no device and so never raises ComSettingOk.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AUTODETECTXLib
{
    // The type library's namespace: 159 imports it, its callers use nothing from it by name.
    internal static class AutoDetectXNamespace { }
}

namespace AxAUTODETECTXLib
{
    public class AxAutoDetectX : Control, ISupportInitialize
    {
        private int m_DeviceType;

        public event EventHandler ComSettingOk;

        public AxHost.State OcxState { get; set; }

        /// <summary>Index of the serial port the device was found on (0 to 11).</summary>
        public int ComPortSetting { get; private set; }

        public void SetDeviceType(int DeviceType) { m_DeviceType = DeviceType; }

        public void DisplayDialog() { }

        public void DisplayDialogAndStart() { }

        public void BeginInit() { }

        public void EndInit() { }
    }
}
