/*
 * IDispatch-only COM contract whose late-bound callers reach eight methods through DispIds 1 to 8.
 * Ingredients come out as a count plus an indexed getter rather than an array, and the two type
 * getters take a Legacy flag.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.EMR.Dialogs
{
    [Guid("2FA7E16C-9FFE-4ca8-BBD4-340A34BD76DA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IDrugAllergy
    {
        #region Methods
        [DispId(1)]
        bool LoadDialog();

        [DispId(2)]
        int GetAllergyID();

        [DispId(3)]
        string GetAllergyText();

        [DispId(4)]
        string GetAllergyType(bool Legacy);

        [DispId(5)]
        string GetAllergyTypeID(bool Legacy);

        [DispId(6)]
        Int32 GetIngredientCount();

        [DispId(7)]
        string GetIngredient(Int32 index);

        [DispId(8)]
        bool IsMed();

        #endregion
    }
}
