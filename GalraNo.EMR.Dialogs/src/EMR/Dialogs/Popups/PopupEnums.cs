/*
 * Enums for which record categories a popup displays, and for its view states.
 */
namespace GalraNo.EMR.Dialogs.Popups
{
    public enum DisplayEnum { All, Allergies, Medications, Problems, Diagnosis, Procedures };

    public enum eViewState { Undefined, LowTextLowRec, LowTextHiRec, HiTextLowRec, HiTextHiRec, HiTextHiRecManual };
}
