/*
 * Wraps a List of client transaction wrappers as a one-based collection and mirrors each added
 * item into one typed X12 batch object, which is also registered in the shared clearinghouse pool
 * of the owning Transaction. The constructor picks that batch object from the simple name of
 * TTransBase and records its name in BatchName. The ISA, IEA, GS, GE and InterchangeAcknowledgment
 * properties and Add then switch on BatchName to reach it. List members that take or return an
 * index are hidden by versions shifted by OptionBase, while the inherited indexer stays zero-based
 * and Item(int) is the one-based accessor. Add(item, PayerId, ref Error) is the path that keeps
 * this list, the batch object and the pool in step.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using GalraNo.RT.TransactionsObject;
using GalraNo.RT.ErrorManager;
namespace GalraNo.RT.Client {
    /// <summary>
    /// Because ClassInterfaceType.None is set, COM clients get no generated class interface and
    /// reach the object only through the interfaces it implements, such as iBatchBase and
    /// iTransBase.
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class BatchBase<TTransBase> : List<TTransBase>, iBatchBase<TTransBase>, iTransBase where TTransBase : iTransBase, new() {

        #region CodeSmart
        /// <summary>
        /// Offset between the one-based positions callers use and List's zero-based ones: it is
        /// subtracted from incoming indexes and added to returned ones, so 0-based position 2 is
        /// reported as 3.
        /// </summary>
        const int OptionBase = 1;  // CodeSmart assist with option base 1 code
        #endregion // CodeSmart

        /// <summary>
        /// When false, Add accepts only the first item; any later call made while Count is above
        /// zero fails with Error 22.
        /// </summary>
        bool batch;
        /// <summary>
        /// Stored and returned by the Transaction property only; Add and the batch objects here do
        /// not read it.
        /// </summary>
        X12Item transaction;
        /// <summary>
        /// Logger for exceptions caught in Add.
        /// </summary>
        Error RTSError = new Error();
        /// <summary>
        /// Starts empty; the BatchId setter copies each new value into whichever request batch
        /// object exists.
        /// </summary>
        Guid batchId = Guid.Empty;
        /// <summary>
        /// The constructor creates at most one of these eight batch objects, the one matching
        /// TTransBase, and the rest stay null. Every access to them therefore goes through a switch
        /// on BatchName.
        /// </summary>
        ClaimStatusRequestBatch claimStatusRequestBatch;
        EligibilityRequestBatch eligibilityRequestBatch;
        NewReferralRequestBatch newReferralRequestBatch;
        ViewReferralRequestBatch viewReferralRequestBatch;
        ClaimStatusResponseBatch claimStatusResponseBatch;
        EligibilityResponseBatch eligibilityResponseBatch;
        NewReferralResponseBatch newReferralResponseBatch;
        ViewReferralResponseBatch viewReferralResponseBatch;
        /// <summary>
        /// Name of the batch object the constructor created. It stays empty when TTransBase matches
        /// none of the eight names; then the segment getters return null, their setters do nothing,
        /// and Add stores the item in this list only.
        /// </summary>
        string BatchName = string.Empty;
        /// <summary>
        /// Owner whose globalTransaction holds the clearinghouse pool that Add registers batch
        /// objects in.
        /// </summary>
        Transaction currentTransaction;

        /// <summary>
        /// Setup depends only on TTransBase, so every instance with the same type argument creates
        /// a fresh batch object of the same kind.
        /// </summary>
        public BatchBase(Transaction ThisTransaction) {
            // Store transaction that created this type
            currentTransaction = ThisTransaction;

            // Get this type name and load its global batch class type
            Type thisType = typeof(TTransBase);
            // Name is the simple type name without its namespace. So the client wrapper
            // GalraNo.RT.Client.ClaimStatusRequest matches the "ClaimStatusRequest" case and
            // yields BatchName "ClaimStatusRequestBatch".
            string typeName = thisType.Name;
            switch (typeName) {
                case "ClaimStatusRequest":
                    BatchName = "ClaimStatusRequestBatch";
                    claimStatusRequestBatch = new ClaimStatusRequestBatch();
                    break;
                case "EligibilityRequest":
                    BatchName = "EligibilityRequestBatch";
                    eligibilityRequestBatch = new EligibilityRequestBatch();
                    break;
                case "NewReferralRequest":
                    BatchName = "NewReferralRequestBatch";
                    newReferralRequestBatch = new NewReferralRequestBatch();
                    break;
                case "ViewReferralRequest":
                    BatchName = "ViewReferralRequestBatch";
                    viewReferralRequestBatch = new ViewReferralRequestBatch();
                    break;

                case "ClaimStatusResponse":
                    BatchName = "ClaimStatusResponseBatch";
                    claimStatusResponseBatch = new ClaimStatusResponseBatch();
                    break;
                case "EligibilityResponse":
                    BatchName = "EligibilityResponseBatch";
                    eligibilityResponseBatch = new EligibilityResponseBatch();
                    break;
                case "NewReferralResponse":
                    BatchName = "NewReferralResponseBatch";
                    newReferralResponseBatch = new NewReferralResponseBatch();
                    break;
                case "ViewReferralResponse":
                    BatchName = "ViewReferralResponseBatch";
                    viewReferralResponseBatch = new ViewReferralResponseBatch();
                    break;
            }
        }
        public void Add(TTransBase item) { }

        #region CodeSmart Option Base Support
        /// <summary>
        /// These members hide List&lt;T&gt;'s non-virtual ones rather than override them, so code
        /// holding this object as List&lt;TTransBase&gt; gets zero-based behaviour. Misses are
        /// shifted too: List.BinarySearch returns the complement of the insertion point, for
        /// example -1 for insertion at the front, and that comes back here as 0.
        /// </summary>
        public int BinarySearch(TTransBase item) { return base.BinarySearch(item) + OptionBase; }

        public int BinarySearch(TTransBase item, IComparer<TTransBase> comparer) {
            return base.BinarySearch(item, comparer) + OptionBase;
        }

        public int BinarySearch(int index, int count, TTransBase item, IComparer<TTransBase> comparer) {
            // Only the start index is shifted, and count stays a length. Example: index 1 with
            // count 3 searches 0-based positions 0 to 2.
            return base.BinarySearch(index - OptionBase, count, item, comparer) + OptionBase;
        }

        /// <summary>
        /// Only the source index is one-based; arrayIndex stays a zero-based position in the
        /// destination array.
        /// </summary>
        public void CopyTo(int index, TTransBase[] array, int arrayIndex, int count) {
            base.CopyTo(index - OptionBase, array, arrayIndex, count);
        }

        /// <summary>
        /// List reports a miss as -1, so FindIndex, FindLastIndex, IndexOf and LastIndexOf here
        /// return 0 for not found and 1 to Count for a hit.
        /// </summary>
        public int FindLastIndex(Predicate<TTransBase> match) { return base.FindLastIndex(match) + OptionBase; }

        public int FindLastIndex(int startIndex, Predicate<TTransBase> match) {
            return base.FindLastIndex(startIndex - OptionBase, match) + OptionBase;
        }

        /// <summary>
        /// The search runs backward from the shifted start: startIndex 5 with count 2 covers
        /// 0-based positions 4 and 3.
        /// </summary>
        public int FindLastIndex(int startIndex, int count, Predicate<TTransBase> match) {
            return base.FindLastIndex(startIndex - OptionBase, count, match) + OptionBase;
        }

        public int FindIndex(Predicate<TTransBase> match) { return base.FindIndex(match) + OptionBase; }

        public int FindIndex(int startIndex, Predicate<TTransBase> match) {
            return base.FindIndex(startIndex - OptionBase, match) + OptionBase;
        }

        public int FindIndex(int startIndex, int count, Predicate<TTransBase> match) {
            return base.FindIndex(startIndex - OptionBase, count, match) + OptionBase;
        }

        public int IndexOf(TTransBase item) { return base.IndexOf(item) + OptionBase; }

        public int IndexOf(TTransBase item, int index) { return base.IndexOf(item, index - OptionBase) + OptionBase; }

        public int IndexOf(TTransBase item, int index, int count) {
            return base.IndexOf(item, index - OptionBase, count) + OptionBase;
        }

        /// <summary>
        /// Index 1 inserts at the front and Count + 1 appends, because after the shift List.Insert
        /// accepts 0 to Count.
        /// </summary>
        public void Insert(int index, TTransBase item) { base.Insert(index - OptionBase, item); }

        public void InsertRange(int index, IEnumerable<TTransBase> collection) {
            base.InsertRange(index - OptionBase, collection);
        }

        public int LastIndexOf(TTransBase item) { return base.LastIndexOf(item) + OptionBase; }

        public int LastIndexOf(TTransBase item, int index) { return base.LastIndexOf(item, index - OptionBase) + OptionBase; }

        public int LastIndexOf(TTransBase item, int index, int count) {
            return base.LastIndexOf(item, index - OptionBase, count) + OptionBase;
        }

        /// <summary>
        /// Example: RemoveRange(2, 2) on five items removes the second and third.
        /// </summary>
        public void RemoveRange(int index, int count) { base.RemoveRange(index - OptionBase, count); }

        public void Reverse(int index, int count) { base.Reverse(index - OptionBase, count); }

        /// <summary>
        /// The affected range is index to index + count - 1 in one-based terms, so Sort(1, Count,
        /// comparer) sorts the whole list.
        /// </summary>
        public void Sort(int index, int count, IComparer<TTransBase> comparer) {
            base.Sort(index - OptionBase, count, comparer);
        }
        #endregion CodeSmart Option Base Support

        /// <summary>
        /// Read by Add's single-transaction rule; it must be true before a second item can be
        /// added.
        /// </summary>
        public bool Batch {
            get { return batch; }
            set { batch = value; }
        }

        /// <summary>
        /// Only request batch objects receive the value; a response-typed collection keeps it in
        /// batchId alone.
        /// </summary>
        public Guid BatchId {
            get { return batchId; }
            set {
                batchId = value;
                // This is so you can call some X12Batch methods before the batch is created
                if (claimStatusRequestBatch != null)  claimStatusRequestBatch.BatchId = batchId;
                if (eligibilityRequestBatch != null)  eligibilityRequestBatch.BatchId = batchId;
                if (newReferralRequestBatch != null)  newReferralRequestBatch.BatchId = batchId;
                if (viewReferralRequestBatch != null) viewReferralRequestBatch.BatchId = batchId;
            }
        }

        public X12Item Transaction {
            get { return transaction; }
            set { transaction = value; }
        }

        /// <summary>
        /// Forwards to the batch object named by BatchName. The same dispatch is repeated for IEA,
        /// GS and GE, so a new batch type means extending the constructor and every one of these
        /// switches.
        /// </summary>
        public ISA ISA {
            get {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  return claimStatusRequestBatch.ISA;
                    case "EligibilityRequestBatch":  return eligibilityRequestBatch.ISA;
                    case "NewReferralRequestBatch":  return newReferralRequestBatch.ISA;
                    case "ViewReferralRequestBatch": return viewReferralRequestBatch.ISA;

                    case "ClaimStatusResponseBatch":  return claimStatusResponseBatch.ISA;
                    case "EligibilityResponseBatch":  return eligibilityResponseBatch.ISA;
                    case "NewReferralResponseBatch":  return newReferralResponseBatch.ISA;
                    case "ViewReferralResponseBatch": return viewReferralResponseBatch.ISA;
                    default: return null;
                }
            }
            // When BatchName is empty, the assignment matches no case and is discarded.
            set {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  claimStatusRequestBatch.ISA  = value; break;
                    case "EligibilityRequestBatch":  eligibilityRequestBatch.ISA  = value; break;
                    case "NewReferralRequestBatch":  newReferralRequestBatch.ISA  = value; break;
                    case "ViewReferralRequestBatch": viewReferralRequestBatch.ISA = value; break;

                    case "ClaimStatusResponseBatch":  claimStatusResponseBatch.ISA  = value; break;
                    case "EligibilityResponseBatch":  eligibilityResponseBatch.ISA  = value; break;
                    case "NewReferralResponseBatch":  newReferralResponseBatch.ISA  = value; break;
                    case "ViewReferralResponseBatch": viewReferralResponseBatch.ISA = value; break;
                }
            }
        }

        public IEA IEA {
            get {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  return claimStatusRequestBatch.IEA;
                    case "EligibilityRequestBatch":  return eligibilityRequestBatch.IEA;
                    case "NewReferralRequestBatch":  return newReferralRequestBatch.IEA;
                    case "ViewReferralRequestBatch": return viewReferralRequestBatch.IEA;

                    case "ClaimStatusResponseBatch":  return claimStatusResponseBatch.IEA;
                    case "EligibilityResponseBatch":  return eligibilityResponseBatch.IEA;
                    case "NewReferralResponseBatch":  return newReferralResponseBatch.IEA;
                    case "ViewReferralResponseBatch": return viewReferralResponseBatch.IEA;
                    default: return null;
                }
            }
            set {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  claimStatusRequestBatch.IEA  = value; break;
                    case "EligibilityRequestBatch":  eligibilityRequestBatch.IEA  = value; break;
                    case "NewReferralRequestBatch":  newReferralRequestBatch.IEA  = value; break;
                    case "ViewReferralRequestBatch": viewReferralRequestBatch.IEA = value; break;

                    case "ClaimStatusResponseBatch":  claimStatusResponseBatch.IEA  = value; break;
                    case "EligibilityResponseBatch":  eligibilityResponseBatch.IEA  = value; break;
                    case "NewReferralResponseBatch":  newReferralResponseBatch.IEA  = value; break;
                    case "ViewReferralResponseBatch": viewReferralResponseBatch.IEA = value; break;
                }
            }
        }

        public GS GS {
            get {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  return claimStatusRequestBatch.GS;
                    case "EligibilityRequestBatch":  return eligibilityRequestBatch.GS;
                    case "NewReferralRequestBatch":  return newReferralRequestBatch.GS;
                    case "ViewReferralRequestBatch": return viewReferralRequestBatch.GS;

                    case "ClaimStatusResponseBatch":  return claimStatusResponseBatch.GS;
                    case "EligibilityResponseBatch":  return eligibilityResponseBatch.GS;
                    case "NewReferralResponseBatch":  return newReferralResponseBatch.GS;
                    case "ViewReferralResponseBatch": return viewReferralResponseBatch.GS;
                    default: return null;
                }
            }
            set {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  claimStatusRequestBatch.GS  = value; break;
                    case "EligibilityRequestBatch":  eligibilityRequestBatch.GS  = value; break;
                    case "NewReferralRequestBatch":  newReferralRequestBatch.GS  = value; break;
                    case "ViewReferralRequestBatch": viewReferralRequestBatch.GS = value; break;

                    case "ClaimStatusResponseBatch":  claimStatusResponseBatch.GS  = value; break;
                    case "EligibilityResponseBatch":  eligibilityResponseBatch.GS  = value; break;
                    case "NewReferralResponseBatch":  newReferralResponseBatch.GS  = value; break;
                    case "ViewReferralResponseBatch": viewReferralResponseBatch.GS = value; break;
                }
            }
        }

        public GE GE {
            get {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  return claimStatusRequestBatch.GE;
                    case "EligibilityRequestBatch":  return eligibilityRequestBatch.GE;
                    case "NewReferralRequestBatch":  return newReferralRequestBatch.GE;
                    case "ViewReferralRequestBatch": return viewReferralRequestBatch.GE;

                    case "ClaimStatusResponseBatch":  return claimStatusResponseBatch.GE;
                    case "EligibilityResponseBatch":  return eligibilityResponseBatch.GE;
                    case "NewReferralResponseBatch":  return newReferralResponseBatch.GE;
                    case "ViewReferralResponseBatch": return viewReferralResponseBatch.GE;
                    default: return null;
                }
            }
            set {
                switch (BatchName) {
                    case "ClaimStatusRequestBatch":  claimStatusRequestBatch.GE  = value; break;
                    case "EligibilityRequestBatch":  eligibilityRequestBatch.GE  = value; break;
                    case "NewReferralRequestBatch":  newReferralRequestBatch.GE  = value; break;
                    case "ViewReferralRequestBatch": viewReferralRequestBatch.GE = value; break;

                    case "ClaimStatusResponseBatch":  claimStatusResponseBatch.GE  = value; break;
                    case "EligibilityResponseBatch":  eligibilityResponseBatch.GE  = value; break;
                    case "NewReferralResponseBatch":  newReferralResponseBatch.GE  = value; break;
                    case "ViewReferralResponseBatch": viewReferralResponseBatch.GE = value; break;
                }
            }
        }

        /// <summary>
        /// Only the four response batch types carry this. On a request-typed collection the getter
        /// returns null and the setter discards the value.
        /// </summary>
        public InterchangeAcknowledgment InterchangeAcknowledgment {
            get {
                switch (BatchName) {
                    case "ClaimStatusResponseBatch":  return claimStatusResponseBatch.InterchangeAcknowledgment;
                    case "EligibilityResponseBatch":  return eligibilityResponseBatch.InterchangeAcknowledgment;
                    case "NewReferralResponseBatch":  return newReferralResponseBatch.InterchangeAcknowledgment;
                    case "ViewReferralResponseBatch": return viewReferralResponseBatch.InterchangeAcknowledgment;
                    default: return null;
                }
            }
            set {
                switch (BatchName) {
                    case "ClaimStatusResponseBatch":  claimStatusResponseBatch.InterchangeAcknowledgment  = value; break;
                    case "EligibilityResponseBatch":  eligibilityResponseBatch.InterchangeAcknowledgment  = value; break;
                    case "NewReferralResponseBatch":  newReferralResponseBatch.InterchangeAcknowledgment  = value; break;
                    case "ViewReferralResponseBatch": viewReferralResponseBatch.InterchangeAcknowledgment = value; break;
                }
            }
        }

        /// <summary>
        /// Returns true once the item is stored in this list and mirrored into the batch object.
        /// Any exception instead sets Error to 8, is logged, and returns false. base.Add runs
        /// before the typed step, so an exception after it leaves the item in this list while the
        /// batch object may lack it.
        /// </summary>
        public bool Add(TTransBase itm, string PayerId, ref int Error) {
            try {

                #region Restrict Single Transactions
                // Example: with batch false, the first call sees Count 0 and proceeds, and the
                // next sees Count 1 and returns false with Error 22. Calling Item(1) on an empty
                // list also raises Count to 1.
                if (this.Count > 0 && ! batch) {
                    Error = 22;
                    return false;
                }
                #endregion Restrict Single Transactions

                #region Store Global Data in the referenced type
                // Get Clearinghouse from transactions pool, create it when missing
                Clearinghouse thisClearinghouse;
                // Looks up clearinghouse id "0" in the shared pool and creates it when absent, so
                // repeated calls reuse one entry instead of adding duplicates.
                string clearinghouseId = "0";
                thisClearinghouse = currentTransaction.globalTransaction.Clearinghouses.FindById(clearinghouseId);

                if (thisClearinghouse == null) {
                    thisClearinghouse = new Clearinghouse();
                    thisClearinghouse.Id = clearinghouseId;
                    currentTransaction.globalTransaction.Clearinghouses.Add(thisClearinghouse);
                }

                // Adds the wrapper itself; the typed branch below adds the wrapper's inner
                // Transaction object to the batch object.
                base.Add(itm);

                switch (BatchName) {
                    case "ClaimStatusRequestBatch":
                        // The cast gives access to the wrapper class's typed Transaction property.
                        // If itm is not that class the result is null, the next line throws, and
                        // the catch sets Error 8.
                        ClaimStatusRequest itm1 = itm as ClaimStatusRequest;
                        claimStatusRequestBatch.Add(itm1.Transaction);
                        // The pool list holds one batch of this type: the first Add appends this
                        // batch object and later Adds overwrite slot 0. So two BatchBase instances
                        // of the same type replace each other's batch there.
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusRequestBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusRequestBatches.Add(claimStatusRequestBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusRequestBatches[0] = claimStatusRequestBatch;
                        break;

                    case "EligibilityRequestBatch":
                        EligibilityRequest itm2 = itm as EligibilityRequest;
                        eligibilityRequestBatch.Add(itm2.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityRequestBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityRequestBatches.Add(eligibilityRequestBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityRequestBatches[0] = eligibilityRequestBatch;
                        break;

                    case "NewReferralRequestBatch":
                        NewReferralRequest itm3 = itm as NewReferralRequest;
                        newReferralRequestBatch.Add(itm3.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralRequestBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralRequestBatches.Add(newReferralRequestBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralRequestBatches[0] = newReferralRequestBatch;
                        break;

                    case "ViewReferralRequestBatch":
                        ViewReferralRequest itm4 = itm as ViewReferralRequest;
                        viewReferralRequestBatch.Add(itm4.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralRequestBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralRequestBatches.Add(viewReferralRequestBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralRequestBatches[0] = viewReferralRequestBatch;
                        break;

                    case "ClaimStatusResponseBatch":
                        ClaimStatusResponse itm5 = itm as ClaimStatusResponse;
                        claimStatusResponseBatch.Add(itm5.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusResponseBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusResponseBatches.Add(claimStatusResponseBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ClaimStatusResponseBatches[0] = claimStatusResponseBatch;
                        break;

                    case "EligibilityResponseBatch":
                        EligibilityResponse itm6 = itm as EligibilityResponse;
                        eligibilityResponseBatch.Add(itm6.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityResponseBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityResponseBatches.Add(eligibilityResponseBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).EligibilityResponseBatches[0] = eligibilityResponseBatch;
                        break;

                    case "NewReferralResponseBatch":
                        NewReferralResponse itm7 = itm as NewReferralResponse;
                        newReferralResponseBatch.Add(itm7.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralResponseBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralResponseBatches.Add(newReferralResponseBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).NewReferralResponseBatches[0] = newReferralResponseBatch;
                        break;

                    case "ViewReferralResponseBatch":
                        ViewReferralResponse itm8 = itm as ViewReferralResponse;
                        viewReferralResponseBatch.Add(itm8.Transaction);
                        if (currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralResponseBatches.Count == 0)
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralResponseBatches.Add(viewReferralResponseBatch);
                        else
                            currentTransaction.globalTransaction.Clearinghouses.Item(OptionBase).ViewReferralResponseBatches[0] = viewReferralResponseBatch;
                        break;
                }
                #endregion Store Global Data in the referenced type

                // Reached also when BatchName matched no case, in which case only this list
                // received the item.
                return true;
            } catch (Exception thisException) {
                // Covers every exception from the pool lookup, registration and typed steps,
                // including a null cast result.
                Error = 8;
                RTSError.Log("[Error in GalraNo.RT.Client.BatchBase.SetResponse]: " + thisException.Message, "GalraNo.RT.Client.BatchBase.SetResponse", "SetResponse");
                return false;
            }
        }

        /// <summary>
        /// One-based accessor, unlike the inherited indexer. Example: with three items, Item(3)
        /// returns base[2], while Item(0) or Item(4) throws IndexOutOfRangeException.
        /// </summary>
        public TTransBase Item(int Index) {
            // For a reference type default(TTransBase) is null, so the new() constraint constructs
            // one; for a value type the default value itself is used.
            TTransBase tTrans;
            // The item created here goes straight into the list through base.Add and bypasses the
            // typed Add, so it is not mirrored into the batch object or the clearinghouse pool.
            if (Index == 1 && this.Count == 0) { // Allow the Item(1) call to automatically add an item if none exist
                tTrans = default(TTransBase) != null ? default(TTransBase) :
                                                       new TTransBase();
                base.Add(tTrans);
            } else {
                // The bound reduces to 1 <= Index <= Count.
                if (Index <= this.Count - OptionBase + OptionBase && Index >= OptionBase)
                    tTrans = base[Index - OptionBase];
                else
                    throw new IndexOutOfRangeException();
            }
            return tTrans;
        }
    }
}
