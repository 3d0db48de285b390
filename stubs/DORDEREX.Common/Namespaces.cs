// Stand-in for the ECG vendor's shared libraries (custom controls, settings, ECG, interpretive analysis, Holter client
// data, arrhythmia selection, waveform formats): the stress-ECG module (159) imports their namespaces and calls
// nothing from them, so each namespace here holds only a placeholder.
namespace DORDEREX.DORDEREXCustomControls { internal static class Placeholder { } }
namespace DORDEREX.Settings { internal static class Placeholder { } }
namespace DORDEREX.ECG { internal static class Placeholder { } }
namespace DORDEREX.ECG.Settings { internal static class Placeholder { } }
namespace DORDEREX.HScribeClient.Data { internal static class Placeholder { } }
namespace DORDEREX.DORDEREXCommonData.SpcArrhythmiaSelection { internal static class Placeholder { } }
namespace DORDEREX.DORDEREXCommonUIComponents.SpcArrhythmiaSelection { internal static class Placeholder { } }
namespace DORDEREX.Interpretive { internal static class Placeholder { } }
namespace DORDEREX.Quavedex.Standard.Wave { internal static class Placeholder { } }
