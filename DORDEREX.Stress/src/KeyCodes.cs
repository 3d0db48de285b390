namespace DORDEREX.Stress
{
    /// <summary>
    /// Virtual-key codes of the keys the real-time screen handles (function keys and the Alt+letter commands).
    /// ProcFuncKey indexes its key states by code - 113, so VK_F2..VK_F12 run 113..123.
    /// </summary>
    internal enum KeyCodes
    {
        VK_A = 0x41,
        VK_C = 0x43,
        VK_E = 0x45,
        VK_G = 0x47,
        VK_L = 0x4C,
        VK_R = 0x52,
        VK_S = 0x53,
        VK_F2 = 0x71,
        VK_F3 = 0x72,
        VK_F4 = 0x73,
        VK_F5 = 0x74,
        VK_F6 = 0x75,
        VK_F7 = 0x76,
        VK_F8 = 0x77,
        VK_F9 = 0x78,
        VK_F10 = 0x79,
        VK_F11 = 0x7A,
        VK_F12 = 0x7B
    }

    /// <summary>
    /// The key codes as the keyboard hook delivers them in wParam (the real-time screen's switch). An Alt+letter arrives
    /// as the letter's code, with bit 29 of lParam set.
    /// </summary>
    internal static class StressProgram
    {
        public const int VK_SpaceBar = 0x20;
        public const int VK_Alt_A = (int)KeyCodes.VK_A;
        public const int VK_Alt_C = (int)KeyCodes.VK_C;
        public const int VK_Alt_E = (int)KeyCodes.VK_E;
        public const int VK_Alt_G = (int)KeyCodes.VK_G;
        public const int VK_Alt_L = (int)KeyCodes.VK_L;
        public const int VK_Alt_R = (int)KeyCodes.VK_R;
        public const int VK_Alt_S = (int)KeyCodes.VK_S;
        public const int VK_F2 = (int)KeyCodes.VK_F2;
        public const int VK_F3 = (int)KeyCodes.VK_F3;
        public const int VK_F4 = (int)KeyCodes.VK_F4;
        public const int VK_F5 = (int)KeyCodes.VK_F5;
        public const int VK_F6 = (int)KeyCodes.VK_F6;
        public const int VK_F7 = (int)KeyCodes.VK_F7;
        public const int VK_F8 = (int)KeyCodes.VK_F8;
        public const int VK_F9 = (int)KeyCodes.VK_F9;
        public const int VK_F10 = (int)KeyCodes.VK_F10;
        public const int VK_F11 = (int)KeyCodes.VK_F11;
        public const int VK_F12 = (int)KeyCodes.VK_F12;
    }
}
