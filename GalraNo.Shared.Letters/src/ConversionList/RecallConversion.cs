/*
 * Builds the fixed alias-conversion table for recall letters, whose tokens describe the patient,
 * the practice and the recall plan's resource, event, physician and location. Each entry maps an
 * old alias and index to a new display name, column alias and header field tag. CreateList ignores
 * Letter_Type and returns the same 28 entries in a new list on each call.
 */
using System.Collections.Generic;

namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// Unlike the demand lists, this one has no guarantor entries; name and address tokens come
    /// from patient (np_...) columns.
    /// </summary>
    class RecallConversion : ConversionListBase
    {
        /// <summary>
        /// Letter_Type is never read, so any value, including null or an empty string, gives the
        /// same list.
        /// </summary>
        internal override List<ConversionAliasToken> CreateList(string Letter_Type="")
        {
            // The indexes run without a gap from 1 to 27, then 100 for Today. Phys_Link (16) and
            // Provider_Name (27) both use column prov_phys_name, but only Phys_Link has a tag,
            // Recal_Phy_Name. Pat_FullName and Location_CityStZip each name three columns in one
            // comma-separated string. The entries from index 22 up to Today have empty tags, so
            // only their display names and column aliases are set.
            return new List<ConversionAliasToken>
            {
                    new ConversionAliasToken ("Prac_Name",          1 , "Practice Name","pm_practice_name","Prac_Name"),
                    new ConversionAliasToken ("Prac_Add1",          2 , "Practice Address 1","pm_address_1","Prac_Addr1"),
                    new ConversionAliasToken ("Prac_Add2",          3 , "Practice Address 2","pm_address_2","Prac_Addr2"),
                    new ConversionAliasToken ("Prac_CityStZip",     4 , "Practice City, State  Zip","pm_city, pm_state, pm_zip","Prac_CityStZip"),
                    new ConversionAliasToken ("Prac_Phone",         5 , "Practice Phone","pm_phone","Prac_Phone"),
                    new ConversionAliasToken ("Pat_FullName",       6 , "Patient Full Name","np_last_name, np_first_name, np_middle_name","Pat_FullName"),

                    new ConversionAliasToken ("Pat_Add1",           7 , "Patient Street Address 1","np_addr_1","Pat_Addr1"),
                    new ConversionAliasToken ("Pat_Add2",           8 , "Patient Street Address 2","np_addr_2","Pat_Addr2"),
                    new ConversionAliasToken ("Pat_CityStZip",      9 , "Patient City, State  Zip","np_city, np_state, np_zip","Pat_CityStZip"),
                    new ConversionAliasToken ("Pat_Country",        10 , "Patient Country","np_pat_country","Pat_Country"),
                    new ConversionAliasToken ("Pat_FirstName",      11 , "Patient First Name","np_first_name","Pat_FirstName"),
                    new ConversionAliasToken ("Pat_NickName",       12 , "Patient Nick Name","np_nick_name","Pat_NickName"),

                    new ConversionAliasToken ("Pat_BirthDate",      13 , "Birth Date","np_birth_date","Birth_Dt"),
                    new ConversionAliasToken ("Resource_name",      14 , "Recall Plan Resource Description","resource_desc_30","Recal_Res_Desc"),
                    new ConversionAliasToken ("Event_name",         15 , "Appointment Event","a_event","Recal_Event"),
                    new ConversionAliasToken ("Phys_Link",          16 , "Recall Plan Physician Name","prov_phys_name","Recal_Phy_Name"),
                    new ConversionAliasToken ("Location_name",      17 , "Recall Plan Location Name","rec_lm_location_name","Recal_Loc_Name"),

                    new ConversionAliasToken ("Recall_Plan_Name",   18 , "Recall Plan Name","rec_name","Recal_Name"),
                    new ConversionAliasToken ("Expected_Return_Date",19 ,"Recall Plan Expected Return Date","rec_return_date","Recal_Expc_Return_Dt"),
                    new ConversionAliasToken ("Note",               20 , "Recall Plan Note","rec_note","Recall_Note"),
                    new ConversionAliasToken ("Pat_PerNbr",         21 , "Person Number","np_person_nbr","Pat_PerNbr"),

                    new ConversionAliasToken ("Pat_FullName_PrefixSuffix",22 , "Patient Full Name With Prefix/Suffix","pat_name_pre_suf",""),

                    new ConversionAliasToken ("Location_Address_1",23 , "Recall Plan Location Address","rec_lm_location_addr",""),
                    new ConversionAliasToken ("Location_Address_2",24 , "Location Address 2","lm_location_addr_2",""),
                    new ConversionAliasToken ("Location_CityStZip",25 , "Recall Plan Location City, State  Zip","rec_lm_city, rec_lm_state, rec_lm_zip",""),
                    new ConversionAliasToken ("Location_Phone"    ,26 , "Recall Plan Location Phone","rec_lm_location_phone",""),
                    new ConversionAliasToken ("Provider_Name "    ,27 , "Recall Plan Physician Name","prov_phys_name","" ),
                    new ConversionAliasToken ("Today"             ,100 , "System Date (mmddyy)","system_date_1a","")

            };
        }
    }
}
