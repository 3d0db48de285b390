namespace GalraNo.EMR.Dialogs.ERx.View
{
    /// <summary>
    /// The images of the delegates screen's image list by position. No source gives the positions: they are
    /// given here in the order the screen names them (uniqueness only).
    /// </summary>
    public enum KnownGlyphs
    {
        ErxDelegateRx = 0,
        ErxDelegateFax = 1,
        ErxDelegateNot = 2,
        CheckedIcon = 3,
        UncheckedIcon = 4,
        Users = 5,
        UsersBW = 6
    }
}
