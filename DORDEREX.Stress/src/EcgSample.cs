using System;

namespace DORDEREX.Stress
{
    /// <summary>
    /// One ECG sample, with eight ECG leads and a status value.
    /// </summary>
    struct EcgSample
    {
        // Eight stored leads
        public Int16 I;
        public Int16 II;
        public Int16 V1;
        public Int16 V2;
        public Int16 V3;
        public Int16 V4;
        public Int16 V5;
        public Int16 V6;
        // Status bits
        public Int16 StatBits;

        // Six derived leads.  
        public Int16 III { get { return Convert.ToInt16(II - I); } }
        /// <summary>
        /// aVR negates the sum before halving, and integer division truncates toward zero: with I =
        /// 3 and II = 4 it gives -(7)/2 = -3, not -4. Convert.ToInt16 throws OverflowException if
        /// any derived result leaves the Int16 range, for example III when II = 30000 and I =
        /// -30000.
        /// </summary>
        public Int16 aVR { get { return Convert.ToInt16(-(II + I) / 2); } }
        public Int16 aVL { get { return Convert.ToInt16((I - (II / 2))); } }
        public Int16 aVF { get { return Convert.ToInt16((II - (I / 2))); } }


        public EcgSample(Int16 sI, Int16 sII, Int16 sV1, Int16 sV2, Int16 sV3, Int16 sV4, Int16 sV5, Int16 sV6, Int16 sStatBits)
        {
            I = sI;
            II = sII;
            V1 = sV1;
            V2 = sV2;
            V3 = sV3;
            V4 = sV4;
            V5 = sV5;
            V6 = sV6;
            StatBits = sStatBits;
        }
        /// <summary>
        /// Given an index (valid indexes are guaranteed to be 0-7), return the ECG sample
        /// </summary>
        public Int16 GetStoredSampleFromIdx(int Idx)
        {
            Int16 rtn = 0;
            // Indexes outside 0-7 throw ArgumentOutOfRangeException rather than returning 0.
            // Because of this check, the switch default below never runs.
            if ((Idx < 0) || (Idx > 7))
                throw new ArgumentOutOfRangeException("Idx", Idx, "Index must be 0-7");
            // CompEcg stores start values and difference arrays per lead under this 0-7 numbering,
            // so changing the mapping would put leads in already-serialized CompEcg data into
            // different fields when it is decoded.
            switch (Idx)
            {
                case 0:
                    rtn = I;
                    break;
                case 1:
                    rtn = II;
                    break;
                case 2:
                    rtn = V1;
                    break;
                case 3:
                    rtn = V2;
                    break;
                case 4:
                    rtn = V3;
                    break;
                case 5:
                    rtn = V4;
                    break;
                case 6:
                    rtn = V5;
                    break;
                case 7:
                    rtn = V6;
                    break;
                default: // This will never occur due to the test at the start; included to appease the compiler.
                    break;
            }
            return rtn;
        }

        /// <summary>
        /// Uses the same index order as GetStoredSampleFromIdx. CompEcg calls it on Dest[...] array
        /// elements, which are variables, so the array itself is updated. On a copy, such as a
        /// local variable, only the copy would change.
        /// </summary>
        public void SetStoredSampleFromIdx(Int16 Value, int Idx)
        {
            if ((Idx < 0) || (Idx > 7))
                throw new ArgumentOutOfRangeException("Idx", Idx, "Index must be 0-7");
            switch (Idx)
            {
                case 0:
                    I = Value;
                    break;
                case 1:
                    II = Value;
                    break;
                case 2:
                    V1 = Value;
                    break;
                case 3:
                    V2 = Value;
                    break;
                case 4:
                    V3 = Value;
                    break;
                case 5:
                    V4 = Value;
                    break;
                case 6:
                    V5 = Value;
                    break;
                case 7:
                    V6 = Value;
                    break;
                default:
                    break;
            }
        }

        public void Set8LeadFromArray(Int16[] EightLeads)
        {
            // A null array throws ArgumentException and one shorter than eight throws a plain
            // Exception, both before any field is written, so a failed call leaves the sample as
            // it was. Entries past index 7 are ignored.
            if (EightLeads == null)
                throw new System.ArgumentException("Input parameter is null", "EightLeads");
            if (EightLeads.Length < 8)
                throw new Exception("Input array EightLeads is too short");
            I = EightLeads[0];
            II = EightLeads[1]; 
            V1 = EightLeads[2];
            V2 = EightLeads[3];
            V3 = EightLeads[4];
            V4 = EightLeads[5];
            V5 = EightLeads[6];
            V6 = EightLeads[7];
            // StatBits remains unchanged
        }

        public void Set8LeadFrom12LeadArray(Int16[] TwelveLeads)
        {
            if (TwelveLeads == null)
                throw new System.ArgumentException("Input parameter is null", "TwelveLeads");
            if (TwelveLeads.Length < 12)
                throw new Exception("Input array TwelveLeads is too short");
            I = TwelveLeads[0];
            II = TwelveLeads[1];
            V1 = TwelveLeads[6];
            V2 = TwelveLeads[7];
            V3 = TwelveLeads[8];
            V4 = TwelveLeads[9];
            V5 = TwelveLeads[10];
            V6 = TwelveLeads[11];
        }

        /// <summary>
        /// Only the caller's array elements are written; the ref parameter is never reassigned to a
        /// new array.
        /// </summary>
        private void Get8LeadToArray(ref Int16[] EightLeads)
        {
            if (EightLeads == null)
                throw new System.ArgumentException("Input parameter is null", "EightLeads");
            if (EightLeads.Length < 8)
                throw new Exception("Input array EightLeads is too short");
            EightLeads[0] = I;
            EightLeads[1] = II;
            EightLeads[2] = V1;
            EightLeads[3] = V2;
            EightLeads[4] = V3;
            EightLeads[5] = V4;
            EightLeads[6] = V5;
            EightLeads[7] = V6;
        }

        public void Get12LeadToArray(ref Int16[] TwelveLeads)
        {
            if (TwelveLeads == null)
                throw new System.ArgumentException("Input parameter is null", "TwelveLeads");
            if (TwelveLeads.Length < 12)
                throw new Exception("Input array TwelveLeads is too short");
            TwelveLeads[0] = I ;
            TwelveLeads[1] = II;
            // Slots 2-5 are computed at this call from the derived properties, so this method can
            // throw OverflowException even when every stored lead is a valid Int16.
            TwelveLeads[2] = III;
            TwelveLeads[3] = aVR;
            TwelveLeads[4] = aVL;
            TwelveLeads[5] = aVF;
            TwelveLeads[6] = V1;
            TwelveLeads[7] = V2;
            TwelveLeads[8] = V3;
            TwelveLeads[9] = V4;
            TwelveLeads[10] = V5;
            TwelveLeads[11] = V6;
        }

        public Int16 Get12LeadSampleFromIdx(int Idx, bool Standard12Lead)
        {
            Int16 rtn = 0;
            // Indexes outside 0-11 throw IndexOutOfRangeException, which is a different exception
            // type from the one the 0-7 accessors throw.
            if ((Idx < 0) || (Idx > 11))
                throw new IndexOutOfRangeException("In Get12LeadSampleFromIdx, Idx must be 0-11");
            switch (Idx)
            {
                case 0:
                    rtn = I;
                    break;
                case 1:
                    rtn = II;
                    break;
                case 2:
                    rtn = III;
                    break;
                case 3:
                    // When Standard12Lead is false, aVR comes back negated: with I = 100 and II =
                    // 300, aVR is -200 and the non-standard result is 200.
                    if (Standard12Lead)
                        rtn = aVR;
                    else
                        rtn = Convert.ToInt16(aVR * -1);
                    break;
                case 4:
                    rtn = aVL;
                    break;
                case 5:
                    rtn = aVF;
                    break;
                case 6:
                    rtn = V1;
                    break;
                case 7:
                    rtn = V2;
                    break;
                case 8:
                    rtn = V3;
                    break;
                case 9:
                    rtn = V4;
                    break;
                case 10:
                    rtn = V5;
                    break;
                case 11:
                    rtn = V6;
                    break;
            }
            return rtn;
        }

    }
}
