/*
 * Defines serializable, COM-visible model objects for X12 transactions and builds each object's
 * XML by hand through a virtual XML property. X12Item is the base for single items. It holds a
 * root-parent link and an X12 version, both kept out of XmlSerializer output. X12Collection<TX12>
 * is a List with 1-based index wrappers and an optional item limit. When an item is created lazily
 * through Item(1) or through Append, the collection's root parent and version are handed down to
 * it. Parent XML getters read each child's XML and omit the child's element when that XML is
 * empty, so an empty string means "nothing to emit" throughout.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Security;
using System.Security.Cryptography;
using System.Security.Policy;
using System.Text;
using System.Xml.Serialization;
namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Base class for every single item here. It stores the root-parent link and X12 version that
    /// collections pass down, and shares the property-listing and text-replacement helpers. Its XML
    /// is empty unless a subclass overrides it.
    /// </summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class X12Item : iX12item
    {
        /// <summary>
        /// Each member's value is the numeric version. VERSION_UNKNOWN is 0, so a field that is
        /// never assigned reads as unknown because default(rtX12Version) is 0.
        /// </summary>
        public enum rtX12Version
        {
            VERSION_5010 = 5010,
            VERSION_4010 = 4010,
            VERSION_UNKNOWN = 0
        }

        private rtX12Version m_X12Version;
		/// <summary>
		/// Null for items built without a parent. Subclasses expose it to reach the object at the
		/// top of their tree.
		/// </summary>
		private iX12item m_RootParent;

		/// <summary>
		/// The four constructors cover each combination of an optional root parent and an optional
		/// version. An omitted parent falls back to null and an omitted version to VERSION_UNKNOWN.
		/// </summary>
		public X12Item()
		{
			this.m_RootParent = null;
			this.m_X12Version = rtX12Version.VERSION_UNKNOWN;
		}

		public X12Item(iX12item rootParent)
		{
			this.m_RootParent = rootParent;
			this.m_X12Version = rtX12Version.VERSION_UNKNOWN;
		}

		public X12Item(iX12item rootParent, rtX12Version x12Version)
		{
			this.m_RootParent = rootParent;
			this.m_X12Version = x12Version;
		}

		public X12Item(rtX12Version x12Version)
		{
			this.m_RootParent = null;
			this.m_X12Version = x12Version;
		}

		/// <summary>
		/// XmlIgnore stops XmlSerializer from following this back-reference up the tree when an
		/// item is serialized.
		/// </summary>
		[XmlIgnore]
		public iX12item RootParent
		{
			get
			{
				return this.m_RootParent;
			}
			set
			{
				this.m_RootParent = value;
			}
		}

		/// <summary>
		/// Also hidden from XmlSerializer. RetrieveProperties filters it out by name together with
		/// XML and RootParent.
		/// </summary>
		[XmlIgnore]
		public rtX12Version X12Version
		{
			get
			{
				return this.m_X12Version;
			}
			set
			{
				this.m_X12Version = value;
			}
		}

		/// <summary>
		/// Subclasses override this to emit their own elements. The empty default lets parents skip
		/// this item through their IsNullOrEmpty checks.
		/// </summary>
		public virtual string XML
		{
			get
			{
				return "";
			}
		}

		/// <summary>
		/// Reflects on the runtime type of Child, so subclass properties are included, and returns
		/// their names in the order reflection gives them. Only XML, RootParent and X12Version are
		/// filtered out, so for AK1 the list holds its three code properties plus DataElements
		/// itself, four names in all.
		/// </summary>
		protected List<string> RetrieveProperties(iX12item Child)
		{
			List<string> list = new List<string>();
			Type type = Child.GetType();
			MemberInfo[] properties = type.GetProperties();
			MemberInfo[] array = properties;
			for (int i = 0; i < array.Length; i++)
			{
				MemberInfo memberInfo = array[i];
				if (memberInfo.Name != "XML" && memberInfo.Name != "RootParent" && memberInfo.Name != "X12Version")
				{
					list.Add(memberInfo.Name);
				}
			}
			return list;
		}

		/// <summary>
		/// The ampersand is replaced first and with "+", not with an entity. If it ran after the
		/// other replacements it would rewrite their "&amp;lt;" into "+lt;". Example:
		/// "A&amp;B&lt;C" becomes "A+B&amp;lt;C".
		/// </summary>
		protected string FormatStringXml(string src)
		{
			StringBuilder stringBuilder = new StringBuilder(src);
			stringBuilder.Replace("&", "+");
			stringBuilder.Replace("<", "&lt;");
			stringBuilder.Replace(">", "&gt;");
			stringBuilder.Replace("\"", "&quot;");
			stringBuilder.Replace("'", "&apos;");
			return stringBuilder.ToString();
		}
	}

	/// <summary>
	/// Top-level record carrying user, practice, billing, batch and clearinghouse details. Its XML
	/// is wrapped in a TRANSACTION element.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
	public class Transaction : X12Item, iTransaction
	{
		/// <summary>
		/// 0 means no error; XML writes an ERROR element only for a nonzero value.
		/// </summary>
		private int error;

		private string userId;

		private string userName;

		private string practiceId;

		private string billingAccountID;

		private bool batch;

		private string batchID;

		private TransactionType transactionType;

		/// <summary>
		/// Both constructors create this collection. XML reads it without a null check, so
		/// assigning null makes XML throw.
		/// </summary>
		private ClearinghouseCollection clearinghouses;

		private string version;

		public int Error
		{
			get
			{
				return this.error;
			}
			set
			{
				this.error = value;
			}
		}

		public string UserId
		{
			get
			{
				return this.userId;
			}
			set
			{
				this.userId = value;
			}
		}

		public string UserName
		{
			get
			{
				return this.userName;
			}
			set
			{
				this.userName = value;
			}
		}

		public string PracticeId
		{
			get
			{
				return this.practiceId;
			}
			set
			{
				this.practiceId = value;
			}
		}

		public string BillingAccountID
		{
			get
			{
				return this.billingAccountID;
			}
			set
			{
				this.billingAccountID = value;
			}
		}

		public bool Batch
		{
			get
			{
				return this.batch;
			}
			set
			{
				this.batch = value;
			}
		}

		public string BatchID
		{
			get
			{
				return this.batchID;
			}
			set
			{
				this.batchID = value;
			}
		}

		public TransactionType TransactionType
		{
			get
			{
				return this.transactionType;
			}
			set
			{
				this.transactionType = value;
			}
		}

		public ClearinghouseCollection Clearinghouses
		{
			get
			{
				return this.clearinghouses;
			}
			set
			{
				this.clearinghouses = value;
			}
		}

		public string Version
		{
			get
			{
				return this.version;
			}
			set
			{
				this.version = value;
			}
		}

		/// <summary>
		/// Writes the fields in a fixed order and skips each empty string. BATCH and
		/// TRANSACTION_TYPE are always written, so a fresh Transaction still yields at least
		/// &lt;BATCH&gt;False&lt;/BATCH&gt; and a TRANSACTION_TYPE element. Field values are
		/// inserted without escaping.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<TRANSACTION>");
				if (this.error != 0)
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ERROR", this.error.ToString());
				}
				if (!string.IsNullOrEmpty(this.userId))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "USER_ID", this.userId);
				}
				if (!string.IsNullOrEmpty(this.userName))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "USER_NAME", this.userName);
				}
				if (!string.IsNullOrEmpty(this.practiceId))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PRACTICE_ID", this.practiceId);
				}
				if (!string.IsNullOrEmpty(this.billingAccountID))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "BILLING_ACCOUNT_ID", this.billingAccountID);
				}
				stringBuilder.AppendFormat("<{0}>{1}</{0}>", "BATCH", this.batch.ToString());
				if (!string.IsNullOrEmpty(this.batchID))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "BATCH_ID", this.batchID);
				}
				stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_TYPE", this.transactionType.ToString());
				// The clearinghouse XML is built twice, once for this check and once for output.
				// An empty collection string leaves the element out.
				if (!string.IsNullOrEmpty(this.clearinghouses.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "CLEAREANGHOUSES", this.clearinghouses.XML);
				}
				stringBuilder.Append("</TRANSACTION>");
				return stringBuilder.ToString();
			}
		}

		/// <summary>
		/// Strings start as string.Empty, not null, so XML skips them and callers never receive
		/// null. The implicit base() call has already left the root parent null.
		/// </summary>
		public Transaction()
		{
			this.X12Version = rtX12Version.VERSION_UNKNOWN;
			this.error = 0;
			this.userId = string.Empty;
			this.userName = string.Empty;
			this.practiceId = string.Empty;
			this.billingAccountID = string.Empty;
			this.batch = false;
			this.batchID = string.Empty;
			this.transactionType = TransactionType.None;
			this.clearinghouses = new ClearinghouseCollection();
			this.version = string.Empty;
		}

		/// <summary>
		/// Same defaults as the parameterless constructor, but the given version is stored through
		/// the inherited property.
		/// </summary>
		public Transaction(rtX12Version x12Version)
		{
			this.X12Version = x12Version;
			this.error = 0;
			this.userId = string.Empty;
			this.userName = string.Empty;
			this.practiceId = string.Empty;
			this.billingAccountID = string.Empty;
			this.batch = false;
			this.batchID = string.Empty;
			this.transactionType = TransactionType.None;
			this.clearinghouses = new ClearinghouseCollection();
			this.version = string.Empty;
		}
	}

	/// <summary>
	/// A description and path pair. Unlike the segment classes, its wrapper is always written, so
	/// an error with both fields empty still yields "&lt;X12ERROR&gt;&lt;/X12ERROR&gt;", and a
	/// collection holding one produces non-empty XML.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
	public class X12Error : X12Item, iX12Error
	{
		private string description;

		private string path;

		public string Description
		{
			get
			{
				return this.description;
			}
			set
			{
				this.description = value;
			}
		}

		public string Path
		{
			get
			{
				return this.path;
			}
			set
			{
				this.path = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<X12ERROR>");
				if (!string.IsNullOrEmpty(this.description))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", this.description);
				}
				if (!string.IsNullOrEmpty(this.path))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "PATH", this.path);
				}
				stringBuilder.Append("</X12ERROR>");
				return stringBuilder.ToString();
			}
		}

		public X12Error()
		{
			this.description = string.Empty;
			this.path = string.Empty;
		}
	}

	/// <summary>
	/// Abstract base for referral transactions. It composes the ST, BHT, 2000A loop and SE parts
	/// with an error list, a payer id, raw X12 text and a GUID.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public abstract class ReferralTransaction : X12Item, iReferralTransaction
	{
		private ST sT;

		private BHT bHT;

		private LOOP_278_2000A loop_2000A;

		private SE sE;

		private string ngPayerId;

		private string x12;

		private X12Collection<X12Error> x12Errors;

		private Guid transactionGuid;

		public X12Collection<X12Error> X12Errors
		{
			get
			{
				return this.x12Errors;
			}
			set
			{
				this.x12Errors = value;
			}
		}

		public ST ST
		{
			get
			{
				return this.sT;
			}
			set
			{
				this.sT = value;
			}
		}

		public BHT BHT
		{
			get
			{
				return this.bHT;
			}
			set
			{
				this.bHT = value;
			}
		}

		public LOOP_278_2000A Loop_2000A
		{
			get
			{
				return this.loop_2000A;
			}
			set
			{
				this.loop_2000A = value;
			}
		}

		public SE SE
		{
			get
			{
				return this.sE;
			}
			set
			{
				this.sE = value;
			}
		}

		public string NgPayerId
		{
			get
			{
				return this.ngPayerId;
			}
			set
			{
				this.ngPayerId = value;
			}
		}

		public string X12
		{
			get
			{
				return this.x12;
			}
			set
			{
				this.x12 = value;
			}
		}

		public Guid TransactionGuid
		{
			get
			{
				return this.transactionGuid;
			}
			set
			{
				this.transactionGuid = value;
			}
		}

		/// <summary>
		/// Emits no outer element, so a subclass or caller must wrap the result. Each part is
		/// wrapped in its own tag and left out when its XML is empty. Every part reference must be
		/// non-null here, and the constructors ensure that.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("");
				if (!string.IsNullOrEmpty(this.sT.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "ST", this.sT.XML);
				}
				if (!string.IsNullOrEmpty(this.bHT.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "BHT", this.bHT.XML);
				}
				if (!string.IsNullOrEmpty(this.loop_2000A.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000A", this.loop_2000A.XML);
				}
				if (!string.IsNullOrEmpty(this.sE.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "SE", this.sE.XML);
				}
				// An empty error collection returns "" from its XML, so X12_ERRORS appears only
				// when at least one error was added.
				if (!string.IsNullOrEmpty(this.x12Errors.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "X12_ERRORS", this.x12Errors.XML);
				}
				if (!string.IsNullOrEmpty(this.ngPayerId))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "GALRANO_PAYER_ID", this.ngPayerId);
				}
				if (!string.IsNullOrEmpty(this.x12))
				{
					// Of all the fields in this getter, only the X12 text is escaped.
					// SecurityElement.Escape turns &, <, >, " and ' into entities, whereas the
					// other values are inserted as given.
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(this.x12));
				}
				return stringBuilder.ToString();
			}
		}

		/// <summary>
		/// Hands this transaction to the loop's constructor so the loop is tied to it.
		/// TransactionGuid starts as Guid.Empty until a caller sets it.
		/// </summary>
		public ReferralTransaction()
		{
			this.sT = new ST();
			this.bHT = new BHT();
			this.loop_2000A = new LOOP_278_2000A(this);
			this.sE = new SE();
			this.x12Errors = new X12Collection<X12Error>();
			this.ngPayerId = string.Empty;
			this.x12 = string.Empty;
			this.transactionGuid = Guid.Empty;
		}

		public ReferralTransaction(iX12item rootParent)
		{
			this.sT = new ST();
			this.bHT = new BHT();
			this.loop_2000A = new LOOP_278_2000A(this);
			this.sE = new SE();
			this.x12Errors = new X12Collection<X12Error>();
			this.ngPayerId = string.Empty;
			this.x12 = string.Empty;
			this.transactionGuid = Guid.Empty;
		}

		/// <summary>
		/// The version is both passed to the loop and stored on this object. The other constructors
		/// leave the version unknown from the implicit base() call.
		/// </summary>
		public ReferralTransaction(iX12item rootParent, rtX12Version x12Version)
		{
			this.sT = new ST();
			this.bHT = new BHT();
			this.loop_2000A = new LOOP_278_2000A(this, x12Version);
			this.sE = new SE();
			this.x12Errors = new X12Collection<X12Error>();
			this.ngPayerId = string.Empty;
			this.x12 = string.Empty;
			this.X12Version = x12Version;
			this.transactionGuid = Guid.Empty;
		}
	}

	/// <summary>
	/// A List&lt;TX12&gt; whose hiding wrappers take and return 1-based positions, with 0 meaning
	/// not found. Add and Append cap the count at maxUse, where 0 means unlimited. The wrappers use
	/// new, not override, so code holding this object as List&lt;TX12&gt;, IList&lt;TX12&gt; or
	/// IList gets the base 0-based, unlimited behavior.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class X12Collection<TX12> : List<TX12>, iX12Collection<TX12>, iX12item where TX12 : iX12item, new()
	{
		private const int OptionBase = 1;

		private iX12item m_RootParent;

		private X12Item.rtX12Version m_X12Version;

		private int minUse;

		/// <summary>
		/// Upper bound checked by Add and Append against Count; 0 disables the limit.
		/// </summary>
		private int maxUse;

		/// <summary>
		/// Both limits start at 0, which means unlimited. The root parent and version default
		/// exactly as in X12Item.
		/// </summary>
		public X12Collection()
		{
			this.minUse = 0;
			this.maxUse = 0;
			this.m_RootParent = null;
			this.m_X12Version = X12Item.rtX12Version.VERSION_UNKNOWN;
		}

		public X12Collection(iX12item rootParent)
		{
			this.minUse = 0;
			this.maxUse = 0;
			this.m_RootParent = rootParent;
			this.m_X12Version = X12Item.rtX12Version.VERSION_UNKNOWN;
		}

		public X12Collection(X12Item.rtX12Version x12Version)
		{
			this.minUse = 0;
			this.maxUse = 0;
			this.m_RootParent = null;
			this.m_X12Version = x12Version;
		}

		public X12Collection(iX12item rootParent, X12Item.rtX12Version x12Version)
		{
			this.minUse = 0;
			this.maxUse = 0;
			this.m_RootParent = rootParent;
			this.m_X12Version = x12Version;
		}

		/// <summary>
		/// A found index is shifted to 1-based. A miss from List.BinarySearch is the complement of
		/// the insertion index and is shifted as well. Example: insertion index 2 gives ~2 = -3,
		/// returned as -2, so ~(result - 1) recovers the 0-based insertion point.
		/// </summary>
		public new int BinarySearch(TX12 item)
		{
			return checked(base.BinarySearch(item) + 1);
		}

		public new int BinarySearch(TX12 item, IComparer<TX12> comparer)
		{
			return checked(base.BinarySearch(item, comparer) + 1);
		}

		/// <summary>
		/// Only the start index is converted to 0-based; count is a length and stays as given.
		/// </summary>
		public new int BinarySearch(int index, int count, TX12 item, IComparer<TX12> comparer)
		{
			return checked(base.BinarySearch(index - 1, count, item, comparer) + 1);
		}

		/// <summary>
		/// The source index is 1-based, but arrayIndex stays 0-based because it addresses a plain
		/// array. Example: CopyTo(1, arr, 0, 2) copies the first two items into arr[0] and arr[1].
		/// </summary>
		public new void CopyTo(int index, TX12[] array, int arrayIndex, int count)
		{
			base.CopyTo(index - 1, array, arrayIndex, count);
		}

		/// <summary>
		/// Without a start index only the result is shifted. List returns -1 for no match, which
		/// becomes 0, the not-found value shared by all these wrappers.
		/// </summary>
		public new int FindLastIndex(Predicate<TX12> match)
		{
			return checked(base.FindLastIndex(match) + 1);
		}

		public new int FindLastIndex(int startIndex, Predicate<TX12> match)
		{
			// The backward search starts at the given 1-based position, converted to 0-based
			// before the call.
			return checked(base.FindLastIndex(startIndex - 1, match) + 1);
		}

		public new int FindLastIndex(int startIndex, int count, Predicate<TX12> match)
		{
			return checked(base.FindLastIndex(startIndex - 1, count, match) + 1);
		}

		/// <summary>
		/// Example: a match on the third item returns 3, and no match returns 0.
		/// </summary>
		public new int FindIndex(Predicate<TX12> match)
		{
			return checked(base.FindIndex(match) + 1);
		}

		public new int FindIndex(int startIndex, Predicate<TX12> match)
		{
			return checked(base.FindIndex(startIndex - 1, match) + 1);
		}

		public new int FindIndex(int startIndex, int count, Predicate<TX12> match)
		{
			return checked(base.FindIndex(startIndex - 1, count, match) + 1);
		}

		/// <summary>
		/// Returns the 1-based position of the first equal item, or 0 when absent.
		/// </summary>
		public new int IndexOf(TX12 item)
		{
			return checked(base.IndexOf(item) + 1);
		}

		public new int IndexOf(TX12 item, int index)
		{
			// The start position is 1-based, as in the other overloads.
			return checked(base.IndexOf(item, index - 1) + 1);
		}

		public new int IndexOf(TX12 item, int index, int count)
		{
			return checked(base.IndexOf(item, index - 1, count) + 1);
		}

		/// <summary>
		/// Position 1 inserts at the front and Count + 1 appends. Example: with three items,
		/// Insert(4, x) becomes base.Insert(3, x) and lands last.
		/// </summary>
		public new void Insert(int index, TX12 item)
		{
			base.Insert(index - 1, item);
		}

		public new void InsertRange(int index, IEnumerable<TX12> collection)
		{
			base.InsertRange(index - 1, collection);
		}

		public new int LastIndexOf(TX12 item)
		{
			return checked(base.LastIndexOf(item) + 1);
		}

		public new int LastIndexOf(TX12 item, int index)
		{
			return checked(base.LastIndexOf(item, index - 1) + 1);
		}

		public new int LastIndexOf(TX12 item, int index, int count)
		{
			return checked(base.LastIndexOf(item, index - 1, count) + 1);
		}

		/// <summary>
		/// Positions are 1-based while counts stay unchanged. RemoveRange(2, 2) removes the second
		/// and third items.
		/// </summary>
		public new void RemoveRange(int index, int count)
		{
			base.RemoveRange(index - 1, count);
		}

		public new void Reverse(int index, int count)
		{
			base.Reverse(index - 1, count);
		}

		/// <summary>
		/// Sorts count items starting at the given 1-based position; Reverse above takes its range
		/// the same way.
		/// </summary>
		public new void Sort(int index, int count, IComparer<TX12> comparer)
		{
			base.Sort(index - 1, count, comparer);
		}

		public int MinUse
		{
			get
			{
				return this.minUse;
			}
			set
			{
				this.minUse = value;
			}
		}

		public int MaxUse
		{
			get
			{
				return this.maxUse;
			}
			set
			{
				this.maxUse = value;
			}
		}

		/// <summary>
		/// Concatenates each item's XML in list order with no wrapper element. An empty collection
		/// yields "", which lets parents drop the surrounding tag.
		/// </summary>
		public virtual string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder();
				foreach (TX12 current in this)
				{
					stringBuilder.Append(current.XML);
				}
				return stringBuilder.ToString();
			}
		}

		/// <summary>
		/// Passed to every item that Item and Append create. When it is null those methods use
		/// TX12's parameterless constructor instead.
		/// </summary>
		[XmlIgnore]
		public iX12item RootParent
		{
			get
			{
				return this.m_RootParent;
			}
			set
			{
				this.m_RootParent = value;
			}
		}

		[XmlIgnore]
		public X12Item.rtX12Version X12Version
		{
			get
			{
				return this.m_X12Version;
			}
			set
			{
				this.m_X12Version = value;
			}
		}

		/// <summary>
		/// Hides List.Add and reports a full collection by returning false instead of throwing.
		/// Example: with maxUse 2 and two items, a third Add returns false and Count stays 2.
		/// </summary>
		public new bool Add(TX12 itm)
		{
			bool result;
			if (this.Count < this.maxUse || this.maxUse == 0)
			{
				base.Add(itm);
				result = true;
			}
			else
			{
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Returns the item at a 1-based position. On an empty collection, Item(1) creates and
		/// stores a first item, so reading it has the side effect of adding one.
		/// </summary>
		public TX12 Item(int Index)
		{
			TX12 result;
			// Example: with Count 0, Item(1) creates an item. With Count 3, Item(3) returns
			// base[2], while Item(0) or Item(4) throws IndexOutOfRangeException.
			if (Index == 1 && this.Count == 0)
			{
				if (this.RootParent != null)
				{
					// Looks up a public constructor taking exactly (iX12item,
					// X12Item.rtX12Version). If TX12 has none, such as AK1 with only an iX12item
					// constructor, the lookup yields null and the Invoke call below throws
					// NullReferenceException. So a set RootParent requires that constructor.
					ConstructorInfo constructor = typeof(TX12).GetConstructor(new Type[]
					{
						typeof(iX12item),
						typeof(X12Item.rtX12Version)
					});
					object[] parameters = new object[]
					{
						this.RootParent,
						this.X12Version
					};
					result = (TX12)constructor.Invoke(parameters);
					// Assigning both again after construction means the item carries the
					// collection's values whatever its constructor stored.
					result.X12Version = this.X12Version;
					result.RootParent = this.RootParent;
				}
				else
				{
					result = new TX12();
				}
				base.Add(result);
			}
			else if (Index <= this.Count - 1 + 1 && Index >= 1)
			{
				result = base[Index - 1];
			}
			else
			{
				throw new IndexOutOfRangeException();
			}
			return result;
		}

		/// <summary>
		/// Adds a new blank item at the end, built the same way as in Item. When the limit is
		/// reached it throws IndexOutOfRangeException, unlike Add, which returns false. Example:
		/// with maxUse 1 and one item, Append throws.
		/// </summary>
		public bool Append()
		{
			if (this.Count < this.maxUse || this.maxUse == 0)
			{
				TX12 tX;
				if (this.RootParent != null)
				{
					ConstructorInfo constructor = typeof(TX12).GetConstructor(new Type[]
					{
						typeof(iX12item),
						typeof(X12Item.rtX12Version)
					});
					object[] parameters = new object[]
					{
						this.RootParent,
						this.X12Version
					};
					tX = (TX12)constructor.Invoke(parameters);
					tX.X12Version = this.X12Version;
					tX.RootParent = this.RootParent;
				}
				else
				{
					tX = new TX12();
				}
				base.Add(tX);
				return true;
			}
			throw new IndexOutOfRangeException();
		}

		/// <summary>
		/// Same replacement order and rules as X12Item.FormatStringXml. The copy is needed because
		/// this class derives from List&lt;TX12&gt;, not X12Item.
		/// </summary>
		protected string FormatStringXml(string src)
		{
			StringBuilder stringBuilder = new StringBuilder(src);
			stringBuilder.Replace("&", "+");
			stringBuilder.Replace("<", "&lt;");
			stringBuilder.Replace(">", "&gt;");
			stringBuilder.Replace("\"", "&quot;");
			stringBuilder.Replace("'", "&apos;");
			return stringBuilder.ToString();
		}
	}

	/// <summary>
	/// Segment with three code fields. XML wraps the non-empty ones in
	/// FUNCTIONAL_GROUP_RESPONSE_HEADER without escaping them.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class AK1 : X12Item, iAK1
	{
		private string functionalIdentifierCode;

		private string groupControlNumber;

		private string versionReleaseIndustryIdentifierCode;

		public string FunctionalIdentifierCode
		{
			get
			{
				return this.functionalIdentifierCode;
			}
			set
			{
				this.functionalIdentifierCode = value;
			}
		}

		public string GroupControlNumber
		{
			get
			{
				return this.groupControlNumber;
			}
			set
			{
				this.groupControlNumber = value;
			}
		}

		public string VersionReleaseIndustryIdentifierCode
		{
			get
			{
				return this.versionReleaseIndustryIdentifierCode;
			}
			set
			{
				this.versionReleaseIndustryIdentifierCode = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<FUNCTIONAL_GROUP_RESPONSE_HEADER>");
				if (!string.IsNullOrEmpty(this.functionalIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "FUNCTIONAL_IDENTIFIER_CODE", this.functionalIdentifierCode);
				}
				if (!string.IsNullOrEmpty(this.groupControlNumber))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "GROUP_CONTROL_NUMBER", this.groupControlNumber);
				}
				if (!string.IsNullOrEmpty(this.versionReleaseIndustryIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "VERSION_RELEASE_INDUSTRY_IDENTIFIER_CODE", this.versionReleaseIndustryIdentifierCode);
				}
				stringBuilder.Append("</FUNCTIONAL_GROUP_RESPONSE_HEADER>");
				return stringBuilder.ToString();
			}
		}

		/// <summary>
		/// Recomputed by reflection on every read. It returns the three field names plus
		/// "DataElements", since RetrieveProperties filters out only the inherited names.
		/// </summary>
		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		/// <summary>
		/// All fields start empty; the implicit base() call leaves the root parent null and the
		/// version unknown.
		/// </summary>
		public AK1()
		{
			this.functionalIdentifierCode = string.Empty;
			this.groupControlNumber = string.Empty;
			this.versionReleaseIndustryIdentifierCode = string.Empty;
		}

		/// <summary>
		/// base(rootParent) already stores the parent before the body assigns it again. No
		/// constructor here takes a version, so the version stays VERSION_UNKNOWN.
		/// </summary>
		public AK1(iX12item rootParent) : base(rootParent)
		{
			this.RootParent = rootParent;
			this.functionalIdentifierCode = string.Empty;
			this.groupControlNumber = string.Empty;
			this.versionReleaseIndustryIdentifierCode = string.Empty;
		}
	}

	/// <summary>
	/// Three-field segment following AK1's pattern. XML wraps the non-empty fields in
	/// TRANSACTION_SET_RESPONSE_HEADER.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class AK2 : X12Item, iAK2
	{
		private string transactionSetIdentifierCode;

		private string transactionSetControlNumber;

		private string implementationConventionReference;

		public string TransactionSetIdentifierCode
		{
			get
			{
				return this.transactionSetIdentifierCode;
			}
			set
			{
				this.transactionSetIdentifierCode = value;
			}
		}

		public string TransactionSetControlNumber
		{
			get
			{
				return this.transactionSetControlNumber;
			}
			set
			{
				this.transactionSetControlNumber = value;
			}
		}

		public string ImplementationConventionReference
		{
			get
			{
				return this.implementationConventionReference;
			}
			set
			{
				this.implementationConventionReference = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<TRANSACTION_SET_RESPONSE_HEADER>");
				if (!string.IsNullOrEmpty(this.transactionSetIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_IDENTIFIER_CODE", this.transactionSetIdentifierCode);
				}
				if (!string.IsNullOrEmpty(this.transactionSetControlNumber))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "TRANSACTION_SET_CONTROL_NUMBER", this.transactionSetControlNumber);
				}
				if (!string.IsNullOrEmpty(this.implementationConventionReference))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "IMPLEMENTATION_CONVENTION_REFERENCE", this.implementationConventionReference);
				}
				stringBuilder.Append("</TRANSACTION_SET_RESPONSE_HEADER>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public AK2()
		{
			this.transactionSetIdentifierCode = string.Empty;
			this.transactionSetControlNumber = string.Empty;
			this.implementationConventionReference = string.Empty;
		}

		public AK2(iX12item rootParent) : base(rootParent)
		{
			this.RootParent = rootParent;
			this.transactionSetIdentifierCode = string.Empty;
			this.transactionSetControlNumber = string.Empty;
			this.implementationConventionReference = string.Empty;
		}
	}

	/// <summary>
	/// Four-field segment whose XML wraps the non-empty fields in DATA_SEGMENT_NOTE. Empty fields
	/// are omitted, and values are not escaped.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class AK3 : X12Item, iAK3
	{
		private string segmentIdCode;

		private string segmentPositionInTransactionSet;

		private string loopIdentifierCode;

		private string segmentSyntaxErrorCode;

		public string SegmentIdCode
		{
			get
			{
				return this.segmentIdCode;
			}
			set
			{
				this.segmentIdCode = value;
			}
		}

		public string SegmentPositionInTransactionSet
		{
			get
			{
				return this.segmentPositionInTransactionSet;
			}
			set
			{
				this.segmentPositionInTransactionSet = value;
			}
		}

		public string LoopIdentifierCode
		{
			get
			{
				return this.loopIdentifierCode;
			}
			set
			{
				this.loopIdentifierCode = value;
			}
		}

		public string SegmentSyntaxErrorCode
		{
			get
			{
				return this.segmentSyntaxErrorCode;
			}
			set
			{
				this.segmentSyntaxErrorCode = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<DATA_SEGMENT_NOTE>");
				if (!string.IsNullOrEmpty(this.segmentIdCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_ID_CODE", this.segmentIdCode);
				}
				if (!string.IsNullOrEmpty(this.segmentPositionInTransactionSet))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_POSITION_IN_TRANSACTION_SET", this.segmentPositionInTransactionSet);
				}
				if (!string.IsNullOrEmpty(this.loopIdentifierCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "LOOP_IDENTIFIER_CODE", this.loopIdentifierCode);
				}
				if (!string.IsNullOrEmpty(this.segmentSyntaxErrorCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "SEGMENT_SYNTAX_ERROR_CODE", this.segmentSyntaxErrorCode);
				}
				stringBuilder.Append("</DATA_SEGMENT_NOTE>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public AK3()
		{
			this.segmentIdCode = string.Empty;
			this.segmentPositionInTransactionSet = string.Empty;
			this.loopIdentifierCode = string.Empty;
			this.segmentSyntaxErrorCode = string.Empty;
		}

		public AK3(iX12item rootParent) : base(rootParent)
		{
			this.RootParent = rootParent;
			this.segmentIdCode = string.Empty;
			this.segmentPositionInTransactionSet = string.Empty;
			this.loopIdentifierCode = string.Empty;
			this.segmentSyntaxErrorCode = string.Empty;
		}
	}

	/// <summary>
	/// Element-level segment whose first field is a C030 composite. That composite's XML is nested
	/// inside POSITION_IN_SEGMENT, and the whole segment is wrapped in DATE_ELEMENT_NOTE.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class AK4 : X12Item, iAK4
	{
		private C030 positionInSegment;

		private string dataElementReferenceNumber;

		private string dataElementSyntaxErrorCode;

		private string copyOfBadDataElement;

		public C030 PositionInSegment
		{
			get
			{
				return this.positionInSegment;
			}
			set
			{
				this.positionInSegment = value;
			}
		}

		public string DataElementReferenceNumber
		{
			get
			{
				return this.dataElementReferenceNumber;
			}
			set
			{
				this.dataElementReferenceNumber = value;
			}
		}

		public string DataElementSyntaxErrorCode
		{
			get
			{
				return this.dataElementSyntaxErrorCode;
			}
			set
			{
				this.dataElementSyntaxErrorCode = value;
			}
		}

		public string CopyOfBadDataElement
		{
			get
			{
				return this.copyOfBadDataElement;
			}
			set
			{
				this.copyOfBadDataElement = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("<DATE_ELEMENT_NOTE>");
				// positionInSegment must not be null when XML is read. Both constructors create
				// one, but the setter accepts null.
				if (!string.IsNullOrEmpty(this.positionInSegment.XML))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "POSITION_IN_SEGMENT", this.positionInSegment.XML);
				}
				if (!string.IsNullOrEmpty(this.dataElementReferenceNumber))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DATA_ELEMENT_REFERENCE_NUMBER", this.dataElementReferenceNumber);
				}
				if (!string.IsNullOrEmpty(this.dataElementSyntaxErrorCode))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DATA_ELEMENT_SYNTAX_ERROR_CODE", this.dataElementSyntaxErrorCode);
				}
				if (!string.IsNullOrEmpty(this.copyOfBadDataElement))
				{
					// This is the only AK4 field passed through SecurityElement.Escape, so markup
					// characters in it become entities and the output stays well-formed.
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "COPY_OF_BAD_DATA_ELEMENT", System.Security.SecurityElement.Escape(this.copyOfBadDataElement));
				}
				stringBuilder.Append("</DATE_ELEMENT_NOTE>");
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		public AK4()
		{
			this.positionInSegment = new C030();
			this.dataElementReferenceNumber = string.Empty;
			this.dataElementSyntaxErrorCode = string.Empty;
			this.copyOfBadDataElement = string.Empty;
		}

		public AK4(iX12item rootParent) : base(rootParent)
		{
			this.RootParent = rootParent;
			this.positionInSegment = new C030();
			this.dataElementReferenceNumber = string.Empty;
			this.dataElementSyntaxErrorCode = string.Empty;
			this.copyOfBadDataElement = string.Empty;
		}
	}

	/// <summary>
	/// Composite of up to four pointer strings. XML has no wrapper and returns "" when all four are
	/// empty, so the parent's IsNullOrEmpty check drops the whole element.
	/// </summary>
	[ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
	public class C004 : X12Item, iC004
	{
		private string diagnosisCodePointer;

		private string diagnosisCodePointer2;

		private string diagnosisCodePointer3;

		private string diagnosisCodePointer4;

		public string DiagnosisCodePointer
		{
			get
			{
				return this.diagnosisCodePointer;
			}
			set
			{
				this.diagnosisCodePointer = value;
			}
		}

		public string DiagnosisCodePointer2
		{
			get
			{
				return this.diagnosisCodePointer2;
			}
			set
			{
				this.diagnosisCodePointer2 = value;
			}
		}

		public string DiagnosisCodePointer3
		{
			get
			{
				return this.diagnosisCodePointer3;
			}
			set
			{
				this.diagnosisCodePointer3 = value;
			}
		}

		public string DiagnosisCodePointer4
		{
			get
			{
				return this.diagnosisCodePointer4;
			}
			set
			{
				this.diagnosisCodePointer4 = value;
			}
		}

		public override string XML
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder("");
				if (!string.IsNullOrEmpty(this.diagnosisCodePointer))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DIAGNOSIS_CODE_POINTER", this.diagnosisCodePointer);
				}
				if (!string.IsNullOrEmpty(this.diagnosisCodePointer2))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DIAGNOSIS_CODE_POINTER2", this.diagnosisCodePointer2);
				}
				if (!string.IsNullOrEmpty(this.diagnosisCodePointer3))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DIAGNOSIS_CODE_POINTER3", this.diagnosisCodePointer3);
				}
				if (!string.IsNullOrEmpty(this.diagnosisCodePointer4))
				{
					stringBuilder.AppendFormat("<{0}>{1}</{0}>", "DIAGNOSIS_CODE_POINTER4", this.diagnosisCodePointer4);
				}
				return stringBuilder.ToString();
			}
		}

		public List<string> DataElements
		{
			get
			{
				return this.RetrieveProperties(this);
			}
		}

		/// <summary>
		/// Only a parameterless constructor is declared, so the root parent stays null and the
		/// version unknown unless set through the properties.
		/// </summary>
		public C004()
		{
			this.diagnosisCodePointer = string.Empty;
			this.diagnosisCodePointer2 = string.Empty;
			this.diagnosisCodePointer3 = string.Empty;
			this.diagnosisCodePointer4 = string.Empty;
		}
	}
}
