/*
 * Builds the alias-conversion table for budget letters. Each ConversionAliasToken pairs an old
 * token alias and its old index with a new display name, a new column alias and a new header field
 * tag. CreateList first adds nineteen practice, guarantor and account entries that every budget
 * letter gets. It then compares Letter_Type with six budget letter codes and appends eight budget
 * fields whose column aliases and tags belong to that code. The old aliases and indexes of those
 * eight fields are the same under every code, so one set of template tokens converts to different
 * data columns depending on the letter type passed in.
 */
using System.Collections.Generic;

namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// Of the conversion lists here, only this one changes its contents with the Letter_Type
    /// argument. DemandAccountConversion, DemandEncounterConversion and RecallConversion ignore it.
    /// </summary>
    class Budget : ConversionListBase
    {
        /// <summary>
        /// Letter_Type defaults to an empty string, which matches none of the codes, so a call with
        /// no argument returns only the nineteen common entries. The tests use string ==, which is
        /// ordinal and case-sensitive: "ftbdgtfirst" also yields only the common entries. A null
        /// argument gives the same result, because == against null returns false rather than
        /// throwing.
        /// </summary>
        internal override List<ConversionAliasToken> CreateList(string Letter_Type="")
        {
            // The list is created fresh on each call, so a caller that edits the returned list
            // does not change what later calls return.
            List<ConversionAliasToken> list = new List<ConversionAliasToken>(); 
          
            // The common entries come first and are added for every letter type. Their indexes are
            // 1 to 15, 23, 27, 28 and 100, which leaves 16 to 22 and 24 for the type-specific
            // blocks below.
            list.Add(new ConversionAliasToken("Prac_Name", 1, "Practice Name", "pm_practice_name", "Prac_Name"));
            list.Add(new ConversionAliasToken("Prac_Addr1", 2, "Practice Address 1", "pm_address_1", "Prac_Addr1"));
            list.Add(new ConversionAliasToken("Prac_Addr2", 3, "Practice Address 2", "pm_address_2", "Prac_Addr2"));
            // NewColumnAlias here holds three column names in one comma-separated string rather
            // than a single column.
            list.Add(new ConversionAliasToken("Prac_CityStZip", 4, "Practice City, State  Zip", "pm_city, pm_state, pm_zip", "Prac_CityStZip"));
            list.Add(new ConversionAliasToken("Prac_Bill_Info_Msg", 5, "Practice Bill Info Msg", "pd_def_item_bill_info", "Prac_Bill_Info_Msg"));
            // The new tag differs from the old alias here: Guar_FullName converts to Guar_Name.
            // Likewise Acct_ID further down converts to Guar_Acct_ID.
            list.Add(new ConversionAliasToken("Guar_FullName", 6, "Account Guarantor Name", "gr_name", "Guar_Name"));
            list.Add(new ConversionAliasToken("Guar_Addr1", 7, "Account Guarantor Street Address 1", "gr_address1", "Guar_Addr1"));
            list.Add(new ConversionAliasToken("Guar_Addr2", 8, "Account Guarantor Street Address 2", "gr_address2", "Guar_Addr2"));
            list.Add(new ConversionAliasToken("Guar_CityStZip", 9, "Account Guarantor City, State  Zip", "gr_city_state_zip", "Guar_CityStZip"));
            list.Add(new ConversionAliasToken("Guar_Country", 10, "Guarantor Country", "v_guar_country", "Guar_Country"));
            // This entry and the next two have an empty NewHeaderFieldTag, as do
            // Guar_FullName_PreSuf and Today. For these entries only the display name and column
            // alias carry new values.
            list.Add(new ConversionAliasToken("Pat_FirstName", 11, "Patient First Name", "np_first_name", ""));
            list.Add(new ConversionAliasToken("Guar_NickName", 12, "Guarantor Nick Name", "v_guar_nick", ""));
            list.Add(new ConversionAliasToken("Guar_Zip", 13, "Guarantor Zip", "v_guar_zip", ""));
            list.Add(new ConversionAliasToken("Prac_Zip", 14, "Practice Zip", "pm_zip", "Prac_Zip"));
            list.Add(new ConversionAliasToken("Acct_ID", 15, "Account Number", "acct_acct_nbr", "Guar_Acct_ID"));
            // Index 23 belongs to a common entry while index 24 is set in each budget block, so
            // the type-specific indexes are 16 to 22 plus 24, not one contiguous range.
            list.Add(new ConversionAliasToken("Prac_Phone", 23, "Practice Phone", "pm_phone", "Prac_Phone"));
            list.Add(new ConversionAliasToken("Remit_Zip", 27, "Practice Remit Zip", "pm_remit_zip", "Prac_Remit_Zip"));
            list.Add(new ConversionAliasToken("Guar_FullName_PreSuf", 28, "Account Guarantor Name With Prefix/Suffix", "gr_name_pre_suf", ""));
            // Entries are appended in order, so this index-100 entry sits before the budget
            // entries (16 and up) whenever a code matches. The returned list is therefore not in
            // index order in that case.
            list.Add(new ConversionAliasToken("Today", 100, "System Date (mmddyy)", "system_date_1a", ""));


            // Each code has its own if rather than else-if. Because the six codes are distinct
            // strings, at most one block runs, giving 19 + 8 = 27 entries for a recognised code.
            // Example: CreateList("FTBDGTFIRST") ends with the First fields, such as
            // Budget_Contract_Date mapped to budget_first_contract_date and
            // Bdgt_First_Contract_Dt.
            if (Letter_Type == "FTBDGTFIRST")
            {
                // In every block, Budget_Payment and Budget_Num_Payment map to the same columns,
                // budget_payment_amt and budget_num_payments, with an empty tag. Only the other
                // six budget fields change with the letter type.
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget First Contract Date", "budget_first_contract_date", "Bdgt_First_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget First Due Date", "budget_first_due_date", "Bdgt_First_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                // Budget_Total keeps index 20 in every block. Its column changes with the code,
                // e.g. budget_first_total_amount here and budget_under_total_amount in the
                // FTBDGTUNDER block.
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget First Total Amount", "budget_first_total_amount", "Bdgt_First_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget First Last Letter Date", "budget_first_last_letter_date", "Bdgt_First_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget First Payment Due Date", "budget_first_payment_due_date", "Bdgt_First_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget First Remaining Amount", "budget_first_remaining_amount", "Bdgt_First_Rem_Amt"));
            }

            // The normal block has the same eight old aliases and indexes as the block above. Only
            // the columns change, to budget_normal_..., and the tags, to Bdgt_Normal_....
            if (Letter_Type == "FTBDGTNORMAL")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Normal Contract Date", "budget_normal_contract_date", "Bdgt_Normal_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Normal Due Date", "budget_normal_due_date", "Bdgt_Normal_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Normal Total Amount", "budget_normal_total_amount", "Bdgt_Normal_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Normal Last Letter Date", "budget_normal_last_letter_date", "Bdgt_Normal_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Normal Payment Due Date", "budget_normal_payment_due_date", "Bdgt_Normal_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Normal Remaining Amount", "budget_normal_remaining_amount", "Bdgt_Normal_Rem_Amt"));                
            }

            // The final block uses budget_final_... columns and Bdgt_Final_... tags.
            if (Letter_Type == "FTBDGTFINAL")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Final Contract Date", "budget_final_contract_date", "Bdgt_Final_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Final Due Date", "budget_final_due_date", "Bdgt_Final_Due_Dt" ));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Final Total Amount", "budget_final_total_amount", "Bdgt_Final_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Final Last Letter Date", "budget_final_last_letter_date", "Bdgt_Final_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Final Payment Due Date", "budget_final_payment_due_date", "Bdgt_Final_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Final Remaining Amount", "budget_final_remaining_amount", "Bdgt_Final_Rem_Amt"));               
            }

            // The delinquent block spells its columns out as budget_delinquent_... but shortens
            // its tags to Bdgt_Del_....
            if (Letter_Type == "FTBDGTDLQNT")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Delinquent Contract Date", "budget_delinquent_contract_date", "Bdgt_Del_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Delinquent Due Date", "budget_delinquent_due_date", "Bdgt_Del_Due_Dt" ));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Delinquent Total Amount", "budget_delinquent_total_amount", "Bdgt_Del_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Delinquent Last Letter Date", "budget_delinquent_last_letter_date", "Bdgt_Del_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Delinquent Payment Due Date", "budget_delinquent_payment_due_date", "Bdgt_Del_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Delinquent Remaining Amount", "budget_delinquent_remaining_amount", "Bdgt_Del_Rem_Amt"));
            }

            // In this block the columns say defunct, the display names say Pre-List and the tags
            // use Bdgt_Defn_. Matching code must use these exact strings.
            if (Letter_Type == "FTBDGTDFNCT")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Pre-List Contract Date", "budget_defunct_contract_date", "Bdgt_Defn_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Pre-List Due Date", "budget_defunct_due_date", "Bdgt_Defn_Due_Dt" ));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Pre-List Total Amount", "budget_defunct_total_amount", "Bdgt_Defn_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Pre-List Last Letter Date", "budget_defunct_last_letter_date", "Bdgt_Defn_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Pre-List Payment Due Date", "budget_defunct_payment_due_date", "Bdgt_Defn_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Pre-List Remaining Amount", "budget_defunct_remaining_amount", "Bdgt_Defn_Rem_Amt"));
            }

            // The missed block uses budget_missed_... columns and Bdgt_Missed_... tags.
            if (Letter_Type == "FTBDGTMISSD")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Missed Contract Date", "budget_missed_contract_date", "Bdgt_Missed_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Missed Due Date", "budget_missed_due_date", "Bdgt_Missed_Due_Dt" ));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Missed Total Amount", "budget_missed_total_amount", "Bdgt_Missed_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Missed Last Letter Date", "budget_missed_last_letter_date", "Bdgt_Missed_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Missed Due Date", "budget_missed_payment_due_date", "Bdgt_Missed_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Missed Remaining Amount", "budget_missed_remaining_amount", "Bdgt_Missed_Rem_Amt"));
            }

            // The under block is the last of the six codes. Any other Letter_Type value falls past
            // every block and returns only the common entries.
            if (Letter_Type == "FTBDGTUNDER")
            {
                list.Add(new ConversionAliasToken("Budget_Payment", 16, "Account Budget Payment Amount", "budget_payment_amt", ""));
                list.Add(new ConversionAliasToken("Budget_Contract_Date", 17, "Account Budget Under Contract Date", "budget_under_contract_date", "Bdgt_Under_Contract_Dt"));
                list.Add(new ConversionAliasToken("Budget_Due_Date", 18, "Account Budget Under Due Date", "budget_under_due_date", "Bdgt_Under_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Num_Payment", 19, "Account Budget Number of Payments", "budget_num_payments", ""));
                list.Add(new ConversionAliasToken("Budget_Total", 20, "Account Budget Under Total Amount", "budget_under_total_amount", "Bdgt_Under_tal_Amt"));
                list.Add(new ConversionAliasToken("Budget_Last_Letter_Date", 21, "Account Budget Under Last Letter Date", "budget_under_last_letter_date", "Bdgt_Under_Last_Ltr_Dt"));
                list.Add(new ConversionAliasToken("Budget_Payment_Due_Date", 22, "Account Budget Under Payment Due Date", "budget_under_payment_due_date", "Bdgt_Under_Pay_Due_Dt"));
                list.Add(new ConversionAliasToken("Budget_Remain_Amt", 24, "Account Budget Under Remaining Amount", "budget_under_remaining_amount", "Bdgt_Under_Rem_Amt"));
            }
                        
            // The result holds the nineteen common entries followed by at most one block of eight,
            // so it is never null or empty.
            return list;
        }
    }
}
