/*
 * Exposes a drug allergy choice to COM callers: LoadDialog replaces m_Allergy with fresh
 * DrugAllergyData and passes this object to DrugAllergyBackDlg.Easy_Load, and the getters then
 * read that data. Call LoadDialog first, because m_Allergy starts null and the getters other than
 * GetIngredient dereference it.
 */
#region Namespaces

using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Dialogs.Popups;
using GalraNo.Util;
using GalraNo.EMR.BusinessLogic;
#endregion

namespace GalraNo.EMR.Dialogs
{
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM clients reach these
    /// members only through _IDrugAllergy.
    /// </summary>
    [

    ClassInterface(ClassInterfaceType.None),
    Guid("C49D585A-AD28-44d6-BB3C-E812ADE27BC1"),
    ProgId("GalraNo.EMR.Dialogs.Popups")
    ]
    public class DrugAllergy : _IDrugAllergy, IDisposable
    {
        public DrugAllergyData m_Allergy;

        public delegate void GetTableData(ref DrugAllergyData Allergy);

        public event GetTableData OnSelectAllergenOk;


        public bool LoadDialog()
        {
            bool result = false;
            try
            {
                // A new instance per load keeps values from an earlier load from carrying over.
                m_Allergy = new DrugAllergyData();
                DrugAllergyBackDlg zDrugAllergyBackDlg = new DrugAllergyBackDlg();
                result = zDrugAllergyBackDlg.Easy_Load(this);
            }
            catch (Exception e)
            {
                // Any exception is reported in a message box and the method returns false.
                MessageBox.Show(e.Message);
            }
            return result;
        }

        public int GetAllergyID()
        {
            return m_Allergy.AllergyID;
        }

        public string GetAllergyText()
        {
            return m_Allergy.AllergyDescription;
        }

        public string GetAllergyType(bool Legacy)
        {
            return m_Allergy.GetAllergyType(Legacy);
        }
        
        public string GetAllergyTypeID(bool Legacy)
        {
            return m_Allergy.GetAllergyTypeID(Legacy);
        }

        public int GetIngredientCount()
        {
            return m_Allergy.Ingredients.Length;
        }

        public string GetIngredient(int index)
        {
            return null;
        }

        public bool IsMed()
        {
            return m_Allergy.AllergyTypeID == 2;
        }

        public void Dispose()
        {
        }

    }
}
