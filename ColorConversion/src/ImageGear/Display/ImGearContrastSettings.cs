/*
 * Holds contrast, brightness and gamma values; CreateDefault gives contrast 1.0, brightness 0.0
 * and gamma 1.0, whereas new ImGearContrastSettings() leaves all three at 0.
 */
namespace ImageGear.Display
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential)]
    public struct ImGearContrastSettings : IImGearContrastSettings
    {
        double m_Contrast;
        double m_Brightness;
        double m_Gamma;

        public static ImGearContrastSettings CreateDefault()
        {
            ImGearContrastSettings iContrastSettings =new ImGearContrastSettings();  
            iContrastSettings.m_Contrast = 1.0;
            iContrastSettings.m_Brightness =  0.0;
            iContrastSettings.m_Gamma = 1.0;

            return iContrastSettings;
       } 

        public void CopyFrom(IImGearContrastSettings value)
        {
            // Copies all three values from any IImGearContrastSettings; no reset to defaults comes
            // first, since every field is overwritten.
            Contrast=value.Contrast;
            Brightness=value.Brightness;
            Gamma = value.Gamma;
        }

        public double Contrast
        {
            get { return m_Contrast; }
            set { m_Contrast = value; }
        }

        public double Brightness
        {
            get { return m_Brightness; }
            set { m_Brightness = value; }
        }

        public double Gamma
        {
            get { return m_Gamma; }
            set { m_Gamma = value; }
        }

    }
}
