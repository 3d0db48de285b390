// Stand-in for the STPadCapt control's constants (pad types, sample rates, file formats, display and sensor
// options, error codes) that its callers import as the namespace ESig. Only the values that the callers use.
namespace ESig
{
    public enum PadType
    {
        Sigma = 1,
        Omega = 11,
        Alpha = 21,
        Alpha_USB = 22,
        DTU1031 = 31,
        DTU1031_USB = 32
    }

    public enum SampleRateMode
    {
        SAMPLE_RATE_VERY_LOW = 0,
        SAMPLE_RATE_LOW = 1,
        SAMPLE_RATE_MEDIUM = 2
    }

    public enum FileFormat
    {
        FILEFORMAT_TIF = 0,
        FILEFORMAT_BMP = 2,
        FILEFORMAT_JPG = 3,
        FILEFORMAT_GIF = 4
    }

    public enum MirrorOption
    {
        MIRROR_OFF = 0,
        MIRROR_SET_DISPLAY = 1
    }

    public enum PenWidth
    {
        THIN = 1,
        THICK = 3
    }

    public enum FontWeight
    {
        FW_NORMAL = 400
    }

    public enum ScrollOption
    {
        SENSOR_SCROLL_DOWN = 0,
        SENSOR_SCROLL_UP = 1
    }

    public enum ErrTypes
    {
        STPDERR_NO_DEVICE = -3,
        STPDERR_OPEN_DEVICE_FAILED = -5,
        STPDERR_OUT_OF_SEQUENCE = -12
    }
}
