/*
 * Declares two toolbar modes, the edit, run and view modes, and five modify reasons.
 */
namespace ImageGear.ART.Forms {
  public enum ImGearARTToolBarModes {
    ART30,
    ART20
  }

  public enum ImGearARTModes {
    EDIT,
    RUN,
    VIEW
  }

  public enum ImGearARTModifyReason {
    TEXT_EDIT,
    RTF_EDIT,
    ATTRIBUTE_CHANGE,
    MOVE,
    RESIZE
  }
}
