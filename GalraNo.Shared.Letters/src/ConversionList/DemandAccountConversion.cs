/*
 * Builds a fixed alias-conversion table for account-level demand letters. Each entry maps an old
 * token alias and index to a new display name, column alias and header field tag. CreateList
 * ignores Letter_Type and returns the same 23 entries in a new list on each call.
 */
using System.Collections.Generic;

namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// Keeps no state: every call builds its tokens anew in a collection initializer.
    /// </summary>
    class DemandAccountConversion : ConversionListBase
    {
        /// <summary>
        /// Letter_Type is never read, so every value, including null or an empty string, gives the
        /// same list.
        /// </summary>
        internal override List<ConversionAliasToken> CreateList(string Letter_Type="")
        {
            // The indexes are 1 to 8, 10 to 18, 20, 21, 28, 31, 32 and 100. Several old aliases
            // are spelled differently from the budget list for the same field, e.g. Prac_Add1 here
            // against Prac_Addr1 there. PayThisAmt has an empty column alias and tag, so only a
            // display name is given for it.
            return new List<ConversionAliasToken>
            {
                    new ConversionAliasToken ("Prac_Name",      1 , "Practice Name","pm_practice_name","Prac_Name"),
                    new ConversionAliasToken ("Prac_Add1",      2 , "Practice Address 1","pm_address_1","Prac_Addr1"),
                    new ConversionAliasToken ("Prac_Add2",      3 , "Practice Address 2","pm_address_2","Prac_Addr2"),
                    new ConversionAliasToken ("Prac_CityStZip", 4 , "Practice City, State  Zip","pm_city, pm_state, pm_zip","Prac_CityStZip"),
                    new ConversionAliasToken ("Prac_Bill_Msg",  5 , "Practice Bill Info Msg", "pd_def_item_bill_info","Prac_Bill_Info_Msg"),
                    new ConversionAliasToken ("Guar_FullName",  6 , "Account Guarantor Name","gr_name","Guar_Name"),
                    new ConversionAliasToken ("Guar_Addr1",     7 , "Account Guarantor Street Address 1","gr_address1","Guar_Addr1"),
                    new ConversionAliasToken ("Guar_Addr2",     8 , "Account Guarantor Street Address 2","gr_address2","Guar_Addr2"),
                    new ConversionAliasToken ("Guar_Country",   10 , "Guarantor Country","v_guar_country","Guar_Country"),
                    new ConversionAliasToken ("Guar_First_Name",11 , "Guarantor First Name","v_guar_first","Guar_FName"),
                    new ConversionAliasToken ("Guar_ZIP",       12 , "Guarantor Zip","v_guar_zip","Guar_Zip"),
                    new ConversionAliasToken ("Prac_Zip",       13 , "Practice Zip","pm_zip","Prac_Zip"),
                    new ConversionAliasToken ("Guar_AcctID",    14 , "Account Number","acct_acct_nbr","Guar_Acct_ID"),
                    new ConversionAliasToken ("PayThisAmt",     15 , "Guarantor Total Balance","","" ),
                    new ConversionAliasToken ("Last_Stmt_Date", 16 , "Account Last Statement Date","last_statement_date","Acc_Last_Stmt_Dt"),
                    new ConversionAliasToken ("Last_Letter_Date",17, "Account Last Letter Date","last_letter_date","Acc_Last_Ltr_Dt"),
                    new ConversionAliasToken ("Next_Stmt_Date", 18 , "Account Next Statement Date","next_stmt_date","Acc_Next_Stmt_Dt"),
                    new ConversionAliasToken ("Guar_Phone",     20 , "Account Guarantor Phone","gr_phone","Guar_Phone"),
                    new ConversionAliasToken ("Prac_Phone",     21 , "Practice Phone","pm_phone","Prac_Phone"),
                    new ConversionAliasToken ("Guar_NickName",  28 , "Guarantor Nick Name", "v_guar_nick","Guar_Nick_Name"),
                    new ConversionAliasToken ("Remit_Zip",      31 , "Practice Remit Zip","pm_remit_zip","Prac_Remit_Zip"),
                    new ConversionAliasToken ("Guar_FullName_PreSuf", 32, "Account Guarantor Name With Prefix/Suffix", "gr_name_pre_suf", ""),
                    new ConversionAliasToken ("Today",           100 , "System Date (mmddyy)","system_date_1a","")           


            };
        }
    }
}
