/*
 * Turns a chosen real-time lead group into two parallel lists: display labels, and matching
 * indexes into the standard 12-lead order. It does this for either the standard layout or the
 * Cabrera layout. SetRtLeadData stores the layout flag and group number, then hands off to one of
 * two switch methods that fill the first 3, 6 or 12 slots and set NumActiveLeads to that count.
 * The arrays are allocated once at full size and reused, so slots past the active count keep
 * whatever an earlier group wrote. IndexOf searches only the active slots. LoadLgComboBox is
 * static and fills a combo box with group names for the chosen layout.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    //*******************************************************************
    internal class LeadData
    {
        /// <summary>
        /// Int copies of the STD_12_LEADS members, for places that need a constant int, such as
        /// case labels or array indexes, without a cast at each use.
        /// </summary>
        public const int LEAD_1_IDX = (int)STD_12_LEADS.LEAD_I;
        public const int LEAD_2_IDX = (int)STD_12_LEADS.LEAD_II;
        public const int LEAD_3_IDX = (int)STD_12_LEADS.LEAD_III;
        public const int LEAD_AVR_IDX = (int)STD_12_LEADS.LEAD_aVR;
        public const int LEAD_AVL_IDX = (int)STD_12_LEADS.LEAD_aVL;
        public const int LEAD_AVF_IDX = (int)STD_12_LEADS.LEAD_aVF;
        public const int LEAD_V1_IDX = (int)STD_12_LEADS.LEAD_V1;
        public const int LEAD_V2_IDX = (int)STD_12_LEADS.LEAD_V2;
        public const int LEAD_V3_IDX = (int)STD_12_LEADS.LEAD_V3;
        public const int LEAD_V4_IDX = (int)STD_12_LEADS.LEAD_V4;
        public const int LEAD_V5_IDX = (int)STD_12_LEADS.LEAD_V5;
        public const int LEAD_V6_IDX = (int)STD_12_LEADS.LEAD_V6;

        /// <summary>
        /// Slot i of both arrays describes the same lead: its label and its STD_12_LEADS index.
        /// Only slots below m_NumActiveLeads are current, and since the fields are public, callers
        /// can also overwrite them.
        /// </summary>
        public string[] m_LeadLabels;
        public int[] m_LeadIdxs;

        /// <summary>
        /// Stays 0 after construction, so IndexOf returns -1 and callers see no leads until
        /// SetRtLeadData has run.
        /// </summary>
        private int m_NumActiveLeads;
        private bool m_Standard12Lead;
        private int m_LeadGroup;

        /// <summary>
        /// Only stores the flag and group. The arrays stay unfilled, with labels null, until
        /// SetRtLeadData is called.
        /// </summary>
        public LeadData(bool Standard12Lead, int LeadGroup)
        {
            m_Standard12Lead = Standard12Lead;
            m_LeadGroup = LeadGroup;
            // Sized to the full 12-lead count so the largest group fits. Every later SetRtLeadData
            // call writes into these same arrays.
            m_LeadLabels = new string[(int)STD_12_LEADS.NUM_STD_12_LEADS];
            m_LeadIdxs = new int[(int)STD_12_LEADS.NUM_STD_12_LEADS];
            m_NumActiveLeads = 0;
        }

        /// <summary>
        /// The same group integer is read as STD_RT_LEADS or CAB_RT_LEADS depending on the flag, so
        /// one number can select different lead sets in the two layouts.
        /// </summary>
        public void SetRtLeadData(bool Standard12Lead, int LeadGroup)
        {
            m_Standard12Lead = Standard12Lead;
            m_LeadGroup = LeadGroup;

            if (m_Standard12Lead)
            {
                SetRtStandard12LeadData();
            }
            else
            {
                SetRtCabrerraLeadData();
            }
        }   //public void SetRtLeadData(bool Standard12Lead, int LeadGroup)

        public int NumActiveLeads
        {
            get
            {
                return m_NumActiveLeads;
            }
        }   //public int NumActiveLeads get
        //*******************************************************************
        // Standard 12 Lead Data
        private void SetRtStandard12LeadData()
        {
            // If the value matches no case, nothing is written, and the count and slots keep their
            // values from the previous call, or 0 after construction.
            STD_RT_LEADS LeadGrp = (STD_RT_LEADS)m_LeadGroup;
            switch (LeadGrp)
            {
                case STD_RT_LEADS.STD_LG_1:
                    // The count must equal the number of slots written in the same case, because
                    // callers read exactly that many.
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "I";
                    m_LeadLabels[1] = "II";
                    m_LeadLabels[2] = "III";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_III;
                    break;
                case STD_RT_LEADS.STD_LG_2:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "aVR";
                    m_LeadLabels[1] = "aVL";
                    m_LeadLabels[2] = "aVF";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_aVR;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVF;
                    break;
                case STD_RT_LEADS.STD_LG_3:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "V1";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V3";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V3;
                    break;
                case STD_RT_LEADS.STD_LG_4:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "V4";
                    m_LeadLabels[1] = "V5";
                    m_LeadLabels[2] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case STD_RT_LEADS.STD_aVF_V2_V5:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "aVF";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V5";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V5;
                    break;
                case STD_RT_LEADS.STD_II_aVF_V5:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "II";
                    m_LeadLabels[1] = "aVF";
                    m_LeadLabels[2] = "V5";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V5;
                    break;
                case STD_RT_LEADS.STD_LIMB_LEADS:
                    // Writes only slots 0 to 5. After a 12-lead group, slots 6 to 11 still hold
                    // the old entries, hidden only by the count of 6.
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "I";
                    m_LeadLabels[1] = "II";
                    m_LeadLabels[2] = "III";
                    m_LeadLabels[3] = "aVR";
                    m_LeadLabels[4] = "aVL";
                    m_LeadLabels[5] = "aVF";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_III;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_aVR;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_aVF;
                    break;
                case STD_RT_LEADS.STD_CHEST_LEADS:
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "V1";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V3";
                    m_LeadLabels[3] = "V4";
                    m_LeadLabels[4] = "V5";
                    m_LeadLabels[5] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V3;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case STD_RT_LEADS.STD_ALL_LEADS:
                    // Lists all twelve leads in standard order: the limb leads, then V1 to V6.
                    m_NumActiveLeads = 12;

                    m_LeadLabels[0] = "I";
                    m_LeadLabels[1] = "II";
                    m_LeadLabels[2] = "III";
                    m_LeadLabels[3] = "aVR";
                    m_LeadLabels[4] = "aVL";
                    m_LeadLabels[5] = "aVF";
                    m_LeadLabels[6] = "V1";
                    m_LeadLabels[7] = "V2";
                    m_LeadLabels[8] = "V3";
                    m_LeadLabels[9] = "V4";
                    m_LeadLabels[10] = "V5";
                    m_LeadLabels[11] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_III;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_aVR;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[6] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[7] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[8] = (int)STD_12_LEADS.LEAD_V3;
                    m_LeadIdxs[9] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[10] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[11] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case STD_RT_LEADS.STD_I_II_aVF_V2_V4_V6:
                    // A mixed set of three limb leads and three chest leads. Labels and indexes
                    // are written in the same order so each slot pairs correctly.
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "I";
                    m_LeadLabels[1] = "II";
                    m_LeadLabels[2] = "aVF";
                    m_LeadLabels[3] = "V2";
                    m_LeadLabels[4] = "V4";
                    m_LeadLabels[5] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case STD_RT_LEADS.STD_I_II_aVF_V4_V5_V6:
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "I";
                    m_LeadLabels[1] = "II";
                    m_LeadLabels[2] = "aVF";
                    m_LeadLabels[3] = "V4";
                    m_LeadLabels[4] = "V5";
                    m_LeadLabels[5] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case STD_RT_LEADS.STD_II_V2_V5:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "II";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V5";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V5;
                    break;
            }   //switch (LeadGrp)

        }   //private void SetRtStandard12LeadData()

        //*******************************************************************
        // Cabrerra Lead Data
        private void SetRtCabrerraLeadData()
        {
            // Cabrera groups. The indexes still point into the standard STD_12_LEADS order; only
            // the order of the slots differs.
            CAB_RT_LEADS LeadGrp = (CAB_RT_LEADS)m_LeadGroup;
            switch (LeadGrp)
            {
                case CAB_RT_LEADS.CAB_LG_1:
                    m_NumActiveLeads = 3;

                    // The Cabrera limb order is aVL, I, -aVR, II, aVF, III, unlike the I, II, III,
                    // aVR, aVL, aVF order of the standard switch.
                    m_LeadLabels[0] = "aVL";
                    m_LeadLabels[1] = "I";
                    // The label reads -aVR but the index is plain aVR. Nothing here negates the
                    // signal; the sign appears only in the label.
                    m_LeadLabels[2] = "-aVR";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVR;
                    break;
                case CAB_RT_LEADS.CAB_LG_2:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "II";
                    m_LeadLabels[1] = "aVF";
                    m_LeadLabels[2] = "III";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_III;
                    break;
                case CAB_RT_LEADS.CAB_LG_3:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "V1";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V3";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V3;
                    break;
                case CAB_RT_LEADS.CAB_LG_4:
                    m_NumActiveLeads = 3;

                    m_LeadLabels[0] = "V4";
                    m_LeadLabels[1] = "V5";
                    m_LeadLabels[2] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case CAB_RT_LEADS.CAB_LIMB_LEADS:
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "aVL";
                    m_LeadLabels[1] = "I";
                    m_LeadLabels[2] = "-aVR";
                    m_LeadLabels[3] = "II";
                    m_LeadLabels[4] = "aVF";
                    m_LeadLabels[5] = "III";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVR;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_III;
                    break;
                case CAB_RT_LEADS.CAB_CHEST_LEADS:
                    m_NumActiveLeads = 6;

                    m_LeadLabels[0] = "V1";
                    m_LeadLabels[1] = "V2";
                    m_LeadLabels[2] = "V3";
                    m_LeadLabels[3] = "V4";
                    m_LeadLabels[4] = "V5";
                    m_LeadLabels[5] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_V3;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_V6;
                    break;
                case CAB_RT_LEADS.CAB_ALL_LEADS:
                    // Cabrera limb order in slots 0 to 5, then V1 to V6 in slots 6 to 11, as in
                    // the standard all-leads case.
                    m_NumActiveLeads = 12;

                    m_LeadLabels[0] = "aVL";
                    m_LeadLabels[1] = "I";
                    m_LeadLabels[2] = "-aVR";
                    m_LeadLabels[3] = "II";
                    m_LeadLabels[4] = "aVF";
                    m_LeadLabels[5] = "III";
                    m_LeadLabels[6] = "V1";
                    m_LeadLabels[7] = "V2";
                    m_LeadLabels[8] = "V3";
                    m_LeadLabels[9] = "V4";
                    m_LeadLabels[10] = "V5";
                    m_LeadLabels[11] = "V6";
                    m_LeadIdxs[0] = (int)STD_12_LEADS.LEAD_aVL;
                    m_LeadIdxs[1] = (int)STD_12_LEADS.LEAD_I;
                    m_LeadIdxs[2] = (int)STD_12_LEADS.LEAD_aVR;
                    m_LeadIdxs[3] = (int)STD_12_LEADS.LEAD_II;
                    m_LeadIdxs[4] = (int)STD_12_LEADS.LEAD_aVF;
                    m_LeadIdxs[5] = (int)STD_12_LEADS.LEAD_III;
                    m_LeadIdxs[6] = (int)STD_12_LEADS.LEAD_V1;
                    m_LeadIdxs[7] = (int)STD_12_LEADS.LEAD_V2;
                    m_LeadIdxs[8] = (int)STD_12_LEADS.LEAD_V3;
                    m_LeadIdxs[9] = (int)STD_12_LEADS.LEAD_V4;
                    m_LeadIdxs[10] = (int)STD_12_LEADS.LEAD_V5;
                    m_LeadIdxs[11] = (int)STD_12_LEADS.LEAD_V6;
                    break;
            }   //switch (LeadGrp)
        }   //private void SetRtCabrerraLeadData()

        //*******************************************************************

        public static void LoadLgComboBox(ComboBox Cmb, bool Standard12Lead)
        {
            // Twelve standard entries, the same number as the cases in SetRtStandard12LeadData.
            string[] StdLeadArray = new string[] {
            "I,II,III", "aVR,aVL,aVF","V1,V2,V3","V4,V5,V6",
            "aVF,V2,V5","II,aVF,V5","II,V2,V5","Limb Leads",
            "Chest Leads", "I,II,aVF,V2,V4,V6", "I,II,aVF,V4,V5,V6",
            "All Leads"};

            // Seven Cabrera entries, the same number as the cases in SetRtCabrerraLeadData.
            string[] CabLeadArray = new string[] {"aVL,I,-aVR", "II,aVF,III","V1,V2,V3",
            "V4,V5,V6", "Limb Leads", "Chest Leads","All Leads"};


            // Clearing first means repeated calls, for example after the layout flag changes,
            // replace the list instead of appending to it.
            Cmb.Items.Clear();
            if (Standard12Lead)
            {
                Cmb.Items.AddRange(StdLeadArray);
            }
            else
            {
                Cmb.Items.AddRange(CabLeadArray);
            }
        }   //public static void LoadLgComboBox(ComboBox Cmb, bool Standard12Lead)

        /// <summary>
        /// Scans only the active slots, so slots at or beyond NumActiveLeads are never
        /// returned. Returns the first match, or -1 if the lead is in no active slot.
        /// </summary>
        public int IndexOf(STD_12_LEADS LookUpLead)
        {
            // Example: after STD_ALL_LEADS and then STD_LG_1, slot 6 still holds LEAD_V1, but
            // IndexOf(LEAD_V1) returns -1 because only slots 0 to 2 are scanned. IndexOf(LEAD_III)
            // returns 2.
            for (int i = 0; i < m_NumActiveLeads; i++)
            {
                STD_12_LEADS CurrLead = (STD_12_LEADS)m_LeadIdxs[i];
                if (CurrLead == LookUpLead)
                {
                    return i;
                }
            }   //for (int i = 0; i < m_NumActiveLeads; i++)
            return -1;
        }   //public int IndexOf(STD_12_LEADS LookUpLead)
    }   //internal class LeadData
}
