// Stand-in for signotec's STPadCapt ActiveX signature-pad control (AxSTPadCaptLib.AxSTPadCapt and its event
// types): no ActiveX or pad hardware here, so no pad is ever found. Device calls answer with the control's
// "no device" error code (-3) and its text; display and sensor calls on a device that is not open answer the
// same. Only the members that the callers use.
using System;
using System.Windows.Forms;

namespace AxSTPadCaptLib
{
    public class _DSTPadCaptEvents_SensorHotSpotPressedEvent
    {
        public _DSTPadCaptEvents_SensorHotSpotPressedEvent(int hotSpotId) { nHotSpotId = hotSpotId; }
        public int nHotSpotId;
    }

    public class _DSTPadCaptEvents_DeviceDisconnectedEvent
    {
        public _DSTPadCaptEvents_DeviceDisconnectedEvent(int index) { nIndex = index; }
        public int nIndex;
    }

    public class _DSTPadCaptEvents_SensorTimeoutOccuredEvent
    {
        public _DSTPadCaptEvents_SensorTimeoutOccuredEvent(int pointsCount) { nPointsCount = pointsCount; }
        public int nPointsCount;
    }

    public delegate void _DSTPadCaptEvents_SensorHotSpotPressedEventHandler(object sender, _DSTPadCaptEvents_SensorHotSpotPressedEvent e);
    public delegate void _DSTPadCaptEvents_DeviceDisconnectedEventHandler(object sender, _DSTPadCaptEvents_DeviceDisconnectedEvent e);
    public delegate void _DSTPadCaptEvents_SensorTimeoutOccuredEventHandler(object sender, _DSTPadCaptEvents_SensorTimeoutOccuredEvent e);

    public class AxSTPadCapt : Control, System.ComponentModel.ISupportInitialize
    {
        private const int NoDevice = -3;

        public event _DSTPadCaptEvents_SensorHotSpotPressedEventHandler SensorHotSpotPressed;
        public event _DSTPadCaptEvents_DeviceDisconnectedEventHandler DeviceDisconnected;
        public event _DSTPadCaptEvents_SensorTimeoutOccuredEventHandler SensorTimeoutOccured;

        public AxHost.State OcxState { get; set; }
        public short ControlMirrorDisplay { get; set; }
        public int DisplayWidth { get { return 0; } }
        public int DisplayHeight { get { return 0; } }
        public int DisplayTargetHeight { get { return 0; } }
        public bool SignatureState { get { return false; } }

        public void BeginInit() { }
        public void EndInit() { }

        public int DeviceGetCount() { return 0; }
        public int DeviceSetComPort(string ports) { return 0; }
        public int DeviceGetInfo(ref string serial, ref int type, int index) { return NoDevice; }
        public int DeviceGetIPAddress(ref string address, int index) { return NoDevice; }
        public int DeviceGetComPort(int index) { return NoDevice; }
        public int DeviceGetVersion(ref string version, int index) { return NoDevice; }
        public int DeviceOpen(int index) { return NoDevice; }
        public int DeviceClose(int index) { return NoDevice; }

        public int ControlGetErrorString(ref string text, int error)
        {
            text = error == NoDevice ? "No device is connected." : "Error " + error + ".";
            return 0;
        }

        public void ControlErase() { }

        public int DisplayErase() { return NoDevice; }
        public int DisplayConfigPen(short width, uint color) { return NoDevice; }
        public int DisplaySetTarget(int target) { return NoDevice; }
        public int DisplayGetScrollPos(ref int x, ref int y) { return NoDevice; }
        public int DisplaySetFont(string name, short height, short weight) { return NoDevice; }
        public int DisplaySetFontColor(uint color) { return NoDevice; }
        public int DisplaySetImage(short x, short y, int hbitmap) { return NoDevice; }
        public int DisplaySetImageFromStore(short storeId) { return NoDevice; }
        public int DisplaySetTextInRect(short left, short top, short width, short height, int options, string text) { return NoDevice; }
        public int DisplaySetOverlayRect(short left, short top, short width, short height) { return NoDevice; }

        public int SensorGetSampleRateMode() { return NoDevice; }
        public int SensorClearHotSpots() { return NoDevice; }
        public int SensorClearSignRect() { return NoDevice; }
        public int SensorSetSignRect(short left, short top, short width, short height) { return NoDevice; }
        public int SensorAddHotSpot(short left, short top, short width, short height) { return NoDevice; }
        public int SensorAddScrollHotSpot(short left, short top, short width, short height, short type) { return NoDevice; }

        public int SignatureStart() { return NoDevice; }
        public int SignatureCancel() { return NoDevice; }
        public int SignatureRetry() { return NoDevice; }
        public int SignatureStop() { return NoDevice; }
        public int SignatureConfirm() { return NoDevice; }
        public int SignatureGetBounds(ref short left, ref short top, ref short right, ref short bottom, int type) { return NoDevice; }
        public object SignatureSaveAsStreamEx(int resolution, int width, int height, short fileType, short penWidth, uint penColor, int flags) { return null; }
    }
}
