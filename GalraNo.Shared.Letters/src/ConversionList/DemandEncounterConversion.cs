/*
 * Builds the fixed alias-conversion table for encounter-level demand letters. It covers practice,
 * guarantor, patient, encounter and location fields, each mapped from an old alias and index to a
 * new display name, column alias and header field tag. CreateList ignores Letter_Type and returns
 * the same 49 entries in a new list on each call. Entries are not ordered by anything other than
 * how they are written, which here follows ascending index with 100 last.
 */
using System.Collections.Generic;

namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// This list is larger than the account-level demand list because it adds per-encounter
    /// balances, patient fields and encounter location fields to the guarantor and practice
    /// entries.
    /// </summary>
    class DemandEncounterConversion : ConversionListBase
    {    
        /// <summary>
        /// Letter_Type is never read: null, empty or any code gives the same 49 entries.
        /// </summary>
        internal override List<ConversionAliasToken> CreateList(string Letter_Type="")
        {
            // The indexes are 1 to 8, 10 to 38, 40, 41, 44 to 52 and 100. Two old aliases, Status
            // (19) and enc_status (38), both convert to column v_encounter_status and tag
            // Enc_Status, so either token yields the same new field. PayThisAmt and the six
            // balance entries, Ins1Bal to TotalBal (22 to 27), have an empty column alias and an
            // empty tag, so they convert to a display name alone. Pat_Name, Prac_CityStZip,
            // PatCityStZip and Location_CityStZip each list several columns in one comma-separated
            // string. Several entries, such as AcctNbr and the Location_ entries, have an empty
            // tag while keeping a column alias.
            return new List<ConversionAliasToken>
            {
                    new ConversionAliasToken ("Prac_Name"   ,    1 , "Practice Name","pm_practice_name","Prac_Name"),                    
                    new ConversionAliasToken ("Prac_Add1"   ,    2 , "Practice Address 1","pm_address_1","Prac_Addr1"),
                    new ConversionAliasToken ("Prac_Add2"   ,    3 , "Practice Address 2","pm_address_2","Prac_Addr2"),

                    new ConversionAliasToken ("Prac_CityStZip",  4 , "Practice City, State  Zip","pm_city, pm_state, pm_zip","Prac_CityStZip"),
                    new ConversionAliasToken ("Prac_Info"    ,   5 , "Practice Bill Info Msg","pd_def_item_bill_info","Prac_Bill_Info_Msg"),
                    new ConversionAliasToken ("Guar_Name"    ,   6 , "Guarantor Name","v_guar","Guar_Name"),
                    new ConversionAliasToken ("Guar_Addr1"   ,   7 , "Guarantor Address 1","v_guar_address1","Guar_Addr1"),
                    new ConversionAliasToken ("Guar_Addr2"   ,   8 , "Guarantor Address 2","v_guar_address2","Guar_Addr2"),
                    new ConversionAliasToken ("Guar_Country"   , 10 , "Guarantor Country","v_guar_country","Guar_Country"),

                    new ConversionAliasToken ("Guar_FirstName",  11 , "Guarantor First Name","v_guar_first",""),
                    new ConversionAliasToken ("Guar_Zip"     ,   12 , "Guarantor Zip","v_guar_zip","Guar_Zip"),
                    new ConversionAliasToken ("Prac_Zip"     ,   13 , "Practice Zip","pm_zip","Prac_Zip"),
                    new ConversionAliasToken ("AcctNbr"      ,   14 , "Account Number","acct_acct_nbr",""),
                    new ConversionAliasToken ("PayThisAmt"   ,   15 , "Guarantor Total Balance","",""),

                    new ConversionAliasToken ("Last_Stmt_Date",  16 , "Account Last Statement Date","last_statement_date",""),
                    new ConversionAliasToken ("Acct_Last_Ltr_Date",17, "Account Last Letter Date","last_letter_date",""),
                    new ConversionAliasToken ("Next_Stmt_Date", 18 , "Account Next Statement Date","next_stmt_date",""),
                    new ConversionAliasToken ("Status"         ,   19 , "Encounter Status","v_encounter_status","Enc_Status"),
                    new ConversionAliasToken ("Guar_Phone"     ,   20 , "Guarantor Phone","v_guar_phone","Guar_Phone"),

                    new ConversionAliasToken ("Prac_Phone"     ,   21 , "Practice Phone","pm_phone","Prac_Phone"),
                    new ConversionAliasToken ("Ins1Bal"        ,   22 , "Encounter Insurance1 Balance","",""),
                    new ConversionAliasToken ("Ins2Bal"        ,   23 , "Encounter Insurance2 Balance","",""),
                    new ConversionAliasToken ("Ins3Bal"        ,   24 , "Encounter Insurance3 Balance","",""),
                    new ConversionAliasToken ("AllInsBal"      ,   25 , "Encounter All Insurance Balance","",""),
                    new ConversionAliasToken ("PatBal"         ,   26 , "Encounter Guarantor Balance","",""),
                    new ConversionAliasToken ("TotalBal"       ,   27 , "Encounter Total Balance","",""),                    

                    new ConversionAliasToken ("Pat_Name"      ,    28 , "Patient Full Name","np_last_name, np_first_name, np_middle_name","Pat_FullName"),
                    new ConversionAliasToken ("Pat_Addr1"     ,    29 , "Patient Street Address 1","np_addr_1","Pat_Addr1"),
                    new ConversionAliasToken ("PatAddr2"      ,    30 , "Patient Street Address 2","np_addr_2","Pat_Addr2"),
                    new ConversionAliasToken ("PatCityStZip"  ,    31 , "Patient City, State  Zip","np_city, np_state, np_zip","Pat_CityStZip"),
                    new ConversionAliasToken ("Pat_Country"   ,    32 , "Patient Country","np_pat_country","Pat_Country"),

                    new ConversionAliasToken ("Pat_FirstName" ,    33 , "Patient First Name","np_first_name","Pat_FirstName"),
                    new ConversionAliasToken ("MedRecNbr"     ,    34 , "Patient Medical Record #","nc_med_rec_nbr","Pat_Med_Rec_Nbr"),
                    new ConversionAliasToken ("Chart_Last_Ltr_Date",35, "Patient Chart Last Letter Date","Patient_Chart_Last_Letter_Date","Chart_Last_Ltr_Date"),
                    new ConversionAliasToken ("EncounterNbr"  ,    36 , "Encounter Number","v_visit_nbr","Enc_Nbr"),
                    new ConversionAliasToken ("Encounter_Date",    37 , "Encounter Date","v_visit_date","Enc_Dt"),

                    new ConversionAliasToken ("enc_status"    ,    38 , "Encounter Status","v_encounter_status","Enc_Status"),
                    new ConversionAliasToken ("Guar_NickName" ,    40 , "Guarantor Nick Name","v_guar_nick","Guar_Nick_Name"),
                    new ConversionAliasToken ("Pat_NickName"  ,    41 , "Patient Nick Name","np_nick_name","Pat_NickName"),
                    new ConversionAliasToken ("Remit_Zip"     ,    44 , "Practice Remit Zip","pm_remit_zip","Prac_Remit_Zip"),
                    new ConversionAliasToken ("Guar_FullName_PreSuf",45, "Account Guarantor Name With Prefix/Suffix", "gr_name_pre_suf","Guar_FullName_PreSuf"),
                    new ConversionAliasToken ("Pat_Name_PreSuf",   46, "Patient Full Name With Prefix/Suffix", "pat_name_pre_suf","Pat_Name_Pre_Suf"),

                    new ConversionAliasToken ("Location_Name"   ,  47 , "Encounter Location Name","lm_location_name",""),
                    new ConversionAliasToken ("Location_Address_1",48 , "Location Address","lm_location_addr",""),
                    new ConversionAliasToken ("Location_Address_2",49 , "Location Address 2","lm_location_addr_2",""),
                    new ConversionAliasToken ("Location_CityStZip",50 , "Location City, State  Zip","lm_location_city, lm_location_state, lm_location_zip",""),
                    new ConversionAliasToken ("Location_Phone"    ,51 , "Location Phone","lm_location_phone",""),
                    new ConversionAliasToken ("Provider_Name"     ,52 , "Rendering Physician","pm_rendering_name","" ),

                    new ConversionAliasToken ("Today"             ,100 , "System Date (mmddyy)","system_date_1a","")



            };
        }
    }
}
