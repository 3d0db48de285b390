/*
 * Gives typed read and write access to the children of one XML element in the urn:astm-org:CCR
 * namespace, seventeen kinds of child element in all, by wrapping a DOM node held by the Node base
 * class. Nothing is cached. Every count, getter, cursor step, add, insert, replace or remove goes
 * straight to the DOM by namespace and local name, and each read of a complex child builds a new
 * wrapper object around the matching child node. Each child kind has a nested collection and
 * enumerator pair that walks the owner by index for foreach, and every constructor links those
 * collections to this instance. AdjustPrefix visits all child kinds in a fixed order, adjusting
 * each child and recursing into the complex ones.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// ActorType
	internal class ActorType : Node, Types.CCR20051109.Interfaces.ISourceAddable, Types.CCR20051109.Interfaces.IStatusAddable
	{
		// Collection objects
		internal ActorObjectIDCollection MyActorObjectIDs = new ActorObjectIDCollection();
		/// <summary>
		/// Holds no items of its own. It only stores the owning ActorType, so that foreach over
		/// MyActorObjectIDs can build an enumerator bound to that owner. The same shape repeats for
		/// every child kind below, and only the item type and the owner methods it calls differ.
		/// </summary>
		internal class ActorObjectIDCollection 
			: System.Collections.IEnumerable
		{
			/// <summary>
			/// Assigned by SetCollectionParents during construction. The property has a setter and
			/// no getter, so the owner is read only by GetEnumerator when it hands the owner to a
			/// new enumerator.
			/// </summary>
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			/// <summary>
			/// The non-generic interface method forwards to the typed GetEnumerator. A foreach over
			/// the collection binds to the typed method and sees SchemaString items, while code
			/// that holds only IEnumerable still gets a working enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/// <summary>
			/// Each call returns a new enumerator positioned before the first item, so two loops
			/// over the same collection, even nested ones, keep separate positions.
			/// </summary>
			internal ActorObjectIDEnumerator GetEnumerator()
			{
				return new ActorObjectIDEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Enumerates by position, not by node. MoveNext advances an index and Current asks the
		/// owner for the item at that index, so the DOM is searched again on every read instead of
		/// being walked once.
		/// </summary>
		internal class ActorObjectIDEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			/// <summary>
			/// Zero-based position among the owner's ActorObjectID children. The value -1 means
			/// before the first item, which IEnumerator requires after construction and after
			/// Reset.
			/// </summary>
			private int 		nIndex;

			internal ActorObjectIDEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			/// <summary>
			/// Builds a new SchemaString from the text of the child at nIndex on every read. Read
			/// before the first MoveNext, or after MoveNext has returned false, it passes -1 or the
			/// current count to GetActorObjectIDAt, an index that matches no child.
			/// </summary>
			internal SchemaString Current 
			{
				get 
				{
					return this.parent.GetActorObjectIDAt(this.nIndex);
				}
			}

			/// <summary>
			/// Puts the position back to -1, so the next MoveNext starts again at the first child
			/// as the DOM stands at that moment.
			/// </summary>
			public void Reset()
			{
				this.nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares with the live ActorObjectIDCount. With one
			/// ActorObjectID child, the first call moves -1 to 0 and returns true (0 &lt; 1), and
			/// the second moves to 1 and returns false. Because the count is read again each time,
			/// children added or removed during a loop change where the loop stops.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.ActorObjectIDCount);
			}

			/// <summary>
			/// Exposes the typed Current through the non-generic interface; any cast back to
			/// SchemaString is left to the caller.
			/// </summary>
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Items come back as PersonType objects built around the Person child nodes, not as plain
		/// text like the ActorObjectID items.
		/// </summary>
		internal PersonCollection MyPersons = new PersonCollection();
		internal class PersonCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal PersonEnumerator GetEnumerator()
			{
				return new PersonEnumerator(this.parent);
			}
		}
		/// <summary>
		/// PersonMaxCount is 1, yet the enumerator stops only at PersonCount, so it visits as many
		/// Person children as the DOM actually holds.
		/// </summary>
		internal class PersonEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal PersonEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal PersonType Current 
			{
				get 
				{
					// Each read constructs a new PersonType for the node at nIndex, so two reads
					// at one position give two separate wrapper objects around the same child.
					return this.parent.GetPersonAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// When the element has no Person child, the first call already compares 0 < 0 and
				// returns false, so a foreach body never runs.
				return(this.nIndex<this.parent.PersonCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Same pattern as MyPersons, yielding OrganizationType wrappers for the Organization
		/// children.
		/// </summary>
		internal OrganizationCollection MyOrganizations = new OrganizationCollection();
		internal class OrganizationCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal OrganizationEnumerator GetEnumerator()
			{
				return new OrganizationEnumerator(this.parent);
			}
		}
		internal class OrganizationEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal OrganizationEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal OrganizationType Current 
			{
				get 
				{
					// The index goes straight to GetOrganizationAt, so the enumerator has no
					// bounds check of its own. Staying in range depends on MoveNext having
					// returned true.
					return this.parent.GetOrganizationAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.OrganizationCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Same pattern, yielding InformationSystemType wrappers for the InformationSystem
		/// children, of which the schema limits declared below allow at most one.
		/// </summary>
		internal InformationSystemCollection MyInformationSystems = new InformationSystemCollection();
		internal class InformationSystemCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal InformationSystemEnumerator GetEnumerator()
			{
				return new InformationSystemEnumerator(this.parent);
			}
		}
		internal class InformationSystemEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal InformationSystemEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal InformationSystemType Current 
			{
				get 
				{
					return this.parent.GetInformationSystemAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Compared against InformationSystemCount, which counts only InformationSystem
				// elements in the CCR namespace. Children of other kinds never shift this index.
				return(this.nIndex<this.parent.InformationSystemCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Unlike the single-valued kinds above, IDs is unbounded (IDsMaxCount is int.MaxValue), so
		/// this collection is the usual way to visit every IDType child in document order.
		/// </summary>
		internal IDsCollection MyIDss = new IDsCollection();
		internal class IDsCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal IDsEnumerator GetEnumerator()
			{
				return new IDsEnumerator(this.parent);
			}
		}
		internal class IDsEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal IDsEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal IDType Current 
			{
				get 
				{
					return this.parent.GetIDsAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Positions count only IDs elements. With children ordered IDs, Address, IDs,
				// index 1 still names the second IDs element.
				return(this.nIndex<this.parent.IDsCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Relation, Specialty and Status children all surface as CodedDescriptionType. The
		/// separate collections tell them apart only by the element name that their owner methods
		/// search for.
		/// </summary>
		internal RelationCollection MyRelations = new RelationCollection();
		internal class RelationCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal RelationEnumerator GetEnumerator()
			{
				return new RelationEnumerator(this.parent);
			}
		}
		internal class RelationEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal RelationEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal CodedDescriptionType Current 
			{
				get 
				{
					// Reads through GetRelationAt, so it yields only Relation elements, never the
					// Specialty or Status children that share the same wrapper type.
					return this.parent.GetRelationAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.RelationCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Specialty children as CodedDescriptionType, unbounded in number like Relation.
		/// </summary>
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal class SpecialtyCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal SpecialtyEnumerator GetEnumerator()
			{
				return new SpecialtyEnumerator(this.parent);
			}
		}
		internal class SpecialtyEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal SpecialtyEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal CodedDescriptionType Current 
			{
				get 
				{
					return this.parent.GetSpecialtyAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.SpecialtyCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// This pair and the Telephone pair declare GetEnumerator and Current as public, while the
		/// other collections use internal. Within this assembly, foreach behaves the same either
		/// way.
		/// </summary>
		internal AddressCollection MyAddresss = new AddressCollection();
		internal class AddressCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			public AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(this.parent);
			}
		}
		internal class AddressEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal AddressEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			public AddressType Current 
			{
				get 
				{
					// Builds a new AddressType around the Address child at the current index on
					// each read.
					return this.parent.GetAddressAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.AddressCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Telephone, EMail and URL children all surface as CommunicationType, told apart only by
		/// element name.
		/// </summary>
		internal TelephoneCollection MyTelephones = new TelephoneCollection();
		internal class TelephoneCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			public TelephoneEnumerator GetEnumerator()
			{
				return new TelephoneEnumerator(this.parent);
			}
		}
		internal class TelephoneEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal TelephoneEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			public CommunicationType Current 
			{
				get 
				{
					// Asks GetTelephoneAt for the Telephone child at nIndex. An EMail or URL child
					// at the same position among all children is never returned here.
					return this.parent.GetTelephoneAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.TelephoneCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// EMail children as CommunicationType. Only elements named EMail in the CCR namespace are
		/// counted or returned.
		/// </summary>
		internal EMailCollection MyEMails = new EMailCollection();
		internal class EMailCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal EMailEnumerator GetEnumerator()
			{
				return new EMailEnumerator(this.parent);
			}
		}
		internal class EMailEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal EMailEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal CommunicationType Current 
			{
				get 
				{
					return this.parent.GetEMailAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.EMailCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// URL children as CommunicationType, counted and located by the element name URL alone.
		/// </summary>
		internal URLCollection MyURLs = new URLCollection();
		internal class URLCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal URLEnumerator GetEnumerator()
			{
				return new URLEnumerator(this.parent);
			}
		}
		internal class URLEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal URLEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal CommunicationType Current 
			{
				get 
				{
					return this.parent.GetURLAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.URLCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Status is limited to one child by StatusMaxCount, but this collection, like the rest,
		/// iterates whatever number the DOM holds.
		/// </summary>
		internal StatusCollection MyStatuss = new StatusCollection();
		internal class StatusCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal StatusEnumerator GetEnumerator()
			{
				return new StatusEnumerator(this.parent);
			}
		}
		internal class StatusEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal StatusEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal CodedDescriptionType Current 
			{
				get 
				{
					return this.parent.GetStatusAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.StatusCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Source children as SourceType. SourceMinCount is 1, so a complete element is expected to
		/// yield at least one item, although the enumerator does not check this.
		/// </summary>
		internal SourceCollection MySources = new SourceCollection();
		internal class SourceCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator(this.parent);
			}
		}
		internal class SourceEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal SourceEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal SourceType Current 
			{
				get 
				{
					return this.parent.GetSourceAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.SourceCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// InternalCCRLink children as InternalCCRLinkType, unbounded in number.
		/// </summary>
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();
		internal class InternalCCRLinkCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator(this.parent);
			}
		}
		internal class InternalCCRLinkEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal InternalCCRLinkEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal InternalCCRLinkType Current 
			{
				get 
				{
					return this.parent.GetInternalCCRLinkAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.InternalCCRLinkCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// ReferenceID, like ActorObjectID and CommentID, is a text-only child, so its items are
		/// SchemaString values read from element text and not wrappers that can be edited.
		/// </summary>
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
		internal class ReferenceIDCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(this.parent);
			}
		}
		internal class ReferenceIDEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal ReferenceIDEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal SchemaString Current 
			{
				get 
				{
					// Reads the text at the current position through GetReferenceIDAt. Changing
					// the returned SchemaString does not alter the document; ReplaceReferenceIDAt
					// must be used for that.
					return this.parent.GetReferenceIDAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.ReferenceIDCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// CommentID children as SchemaString text values, unbounded in number.
		/// </summary>
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();
		internal class CommentIDCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(this.parent);
			}
		}
		internal class CommentIDEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal CommentIDEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal SchemaString Current 
			{
				get 
				{
					return this.parent.GetCommentIDAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.CommentIDCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}
		/// <summary>
		/// Signature children come back as SignatureType2, the wrapper type this file uses for
		/// every Signature element.
		/// </summary>
		internal SignatureCollection MySignatures = new SignatureCollection();
		internal class SignatureCollection 
			: System.Collections.IEnumerable
		{
			private ActorType parent;

			internal ActorType Parent 
			{ set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator(this.parent);
			}
		}
		internal class SignatureEnumerator 
			: System.Collections.IEnumerator
		{
			private readonly ActorType parent;
			private int 		nIndex;

			internal SignatureEnumerator( ActorType par )
			{
				this.parent	= par;
				this.nIndex	= -1;
			}

			internal SignatureType2 Current 
			{
				get 
				{
					return this.parent.GetSignatureAt(this.nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex<this.parent.SignatureCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return( this.Current );
				}
			}
		}

		// Construction
		internal ActorType(XmlDocument doc)
			: base(doc)
		{
			// Every constructor ends with this call. The field initializers create the seventeen
			// collections without an owner, so the link back to this instance must be made here
			// before any enumeration.
			this.SetCollectionParents();
		}
		internal ActorType(XmlNode node)
			: base(node)
		{
			this.SetCollectionParents();
		}
		internal ActorType(Node node)
			: base(node)
		{
			this.SetCollectionParents();
		}
		internal ActorType( Document doc, string namespaceURI, string prefix, string name )
			: base(doc, namespaceURI, prefix, name)
		{
			// The four-argument form hands the document, namespace, prefix and element name to the
			// base constructor. The collection wiring afterwards is the same as in the other three
			// forms.
			this.SetCollectionParents();
		}

		// Prefix adjustment
		internal override void AdjustPrefix()
		{
			// ActorObjectID
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorObjectID" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", curNode ) )
			{
				// ActorObjectID holds only text, so only the child's own prefix is adjusted; there
				// is no nested wrapper to recurse into.
				InternalAdjustPrefix(curNode, true);
			}

			// Person
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Person" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Person", curNode ) )
			{
				// The child's own prefix is adjusted first, and then a temporary PersonType over
				// the same node recurses into the Person's own children. Each complex kind below
				// follows this two-step order.
				InternalAdjustPrefix(curNode, true);
				new PersonType(curNode).AdjustPrefix();
			}

			// Organization
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Organization" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Organization", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// The OrganizationType built here is discarded once AdjustPrefix returns. Only the
				// changes it makes to the shared DOM node remain.
				new OrganizationType(curNode).AdjustPrefix();
			}

			// InformationSystem
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "InformationSystem" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "InformationSystem", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new InformationSystemType(curNode).AdjustPrefix();
			}

			// IDs
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "IDs" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "IDs", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// The loop continues from curNode after the recursive call. The recursion works
				// inside the IDs child, not on this element's own list of children, so the next
				// sibling can still be found.
				new IDType(curNode).AdjustPrefix();
			}

			// Relation
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Relation" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Relation", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// Relation, Specialty and Status children are all recursed into as
				// CodedDescriptionType, so a change to that type's AdjustPrefix affects all three
				// loops.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}

			// Specialty
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Specialty" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Specialty", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new CodedDescriptionType(curNode).AdjustPrefix();
			}

			// Address
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Address" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Address", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new AddressType(curNode).AdjustPrefix();
			}

			// Telephone
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Telephone" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Telephone", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// Telephone, EMail and URL children share the CommunicationType recursion in the
				// same way.
				new CommunicationType(curNode).AdjustPrefix();
			}

			// EMail
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "EMail" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "EMail", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new CommunicationType(curNode).AdjustPrefix();
			}

			// URL
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "URL" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "URL", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new CommunicationType(curNode).AdjustPrefix();
			}

			// Status
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Status" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Status", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				new CodedDescriptionType(curNode).AdjustPrefix();
			}

			// Source
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Source" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Source", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// Source children recurse through SourceType. The kinds are processed one whole
				// kind at a time in this fixed sequence, not in document order.
				new SourceType(curNode).AdjustPrefix();
			}

			// InternalCCRLink
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// InternalCCRLink children recurse through their own wrapper type,
				// InternalCCRLinkType.
				new InternalCCRLinkType(curNode).AdjustPrefix();
			}

			// ReferenceID
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode ) )
			{
				// ReferenceID and CommentID are text-only like ActorObjectID, so each gets only
				// its own prefix adjusted.
				InternalAdjustPrefix(curNode, true);
			}

			// CommentID
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "CommentID" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
			}

			// Signature
			for ( XmlNode curNode = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Signature" );
				curNode != null;
				curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Signature", curNode ) )
			{
				InternalAdjustPrefix(curNode, true);
				// Signature is the last kind visited. A new child kind added to this class also
				// needs a loop of its own here, or its prefixes are left unadjusted.
				new SignatureType2(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Points each nested collection back at this instance. The assignments do not depend on
		/// one another, so their order does not matter, but a new collection field left out of this
		/// list would hand its enumerators a null owner.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyActorObjectIDs.Parent	= this;
			this.MyPersons.Parent	= this;
			this.MyOrganizations.Parent	= this;
			this.MyInformationSystems.Parent	= this;
			this.MyIDss.Parent	= this;
			this.MyRelations.Parent	= this;
			this.MySpecialtys.Parent	= this;
			this.MyAddresss.Parent	= this;
			this.MyTelephones.Parent	= this;
			this.MyEMails.Parent	= this;
			this.MyURLs.Parent	= this;
			this.MyStatuss.Parent	= this;
			this.MySources.Parent	= this;
			this.MyInternalCCRLinks.Parent	= this;
			this.MyReferenceIDs.Parent	= this;
			this.MyCommentIDs.Parent	= this;
			this.MySignatures.Parent	= this;
		}


		#region Accessor methods
		//
		// ActorObjectID accessor methods
		//
		internal static  int ActorObjectIDMinCount
		{
			get
			{
				// ActorObjectID is the only child kind with both minimum and maximum set to 1, so
				// a complete element carries exactly one. None of the add or insert methods here
				// consult these limits.
				return 1;
			}
		}


		internal static  int ActorObjectIDMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal  int ActorObjectIDCount
		{
			get
			{
				// Counts only element children named ActorObjectID in the urn:astm-org:CCR
				// namespace. The same name under another namespace is not counted.
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID");
			}
		}


		internal  SchemaString ActorObjectID
		{
			get
			{
				// Shorthand for index 0, the same result as GetActorObjectID.
				return GetActorObjectIDAt(0);
			}
		}


		/// <summary>
		/// Returns the same constant as ActorObjectIDMinCount. The static property and static
		/// method pairs for each kind are duplicates, so a change to one limit must be made in
		/// both.
		/// </summary>
		internal  static int GetActorObjectIDMinCount()
		{
			return 1;
		}


		internal  static int GetActorObjectIDMaxCount()
		{
			return 1;
		}


		internal  int GetActorObjectIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID");
		}


		internal  bool HasActorObjectID()
		{
			// A yes or no check through HasDomChild. The removal loops for the unbounded kinds
			// below use the same kind of check as their stop condition.
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID");
		}


		internal  SchemaString NewActorObjectID()
		{
			// Returns a new, empty SchemaString and does not touch the DOM. A value becomes part
			// of the document only after AddActorObjectID or one of the insert or replace methods.
			return new SchemaString();
		}


		internal  SchemaString GetActorObjectIDAt(int index)
		{
			// Finds the child at index among ActorObjectID elements only, reads its value through
			// GetDomNodeValue and wraps the result as a new SchemaString.
			return new  SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", index)));
		}


		internal XmlNode GetStartingActorObjectIDCursor()
		{
			// Begins cursor iteration at the first ActorObjectID child. The cursor is a DOM node,
			// so stepping it costs one sibling search instead of a new indexed lookup from the
			// start.
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorObjectID" );
		}


		internal XmlNode GetAdvancedActorObjectIDCursor(XmlNode curNode)
		{
			// Steps from curNode to the next ActorObjectID sibling. AdjustPrefix treats a null
			// return as the end of the sequence.
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", curNode);
		}


		internal SchemaString GetActorObjectIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// A null cursor means iteration has run past the last match. Callers must test for
				// null before asking for the value, or they get this XmlException.
				throw new XmlException("Out of range");
			}
			// Reads curNode.InnerText directly, whereas GetActorObjectIDAt goes through
			// GetDomNodeValue, so the cursor path and the index path read the text by different
			// means.
			return new SchemaString(curNode.InnerText);
		}


		internal  SchemaString GetActorObjectID()
		{
			return GetActorObjectIDAt(0);
		}


		internal  void RemoveActorObjectIDAt(int index)
		{
			// Index 0 is the first ActorObjectID child, whatever other children come before it.
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", index);
		}


		internal  void RemoveActorObjectID()
		{
			// Removes only the first match. With the maximum of one this clears the child, but if
			// the DOM held two, one would remain; the unbounded kinds below loop instead.
			RemoveActorObjectIDAt(0);
		}


		internal  void AddActorObjectID(SchemaString newValue)
		{
			// A null SchemaString is skipped without error, so AddActorObjectID leaves the count
			// unchanged in that case. Otherwise the value is written as element text through
			// newValue.ToString().
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", newValue.ToString() );
			}
		}


		internal  void InsertActorObjectIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				// Skips null values in the same way as the add method. The index counts only
				// ActorObjectID children.
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", index, newValue.ToString() );
			}
		}


		internal  void ReplaceActorObjectIDAt(SchemaString newValue, int index)
		{
			// Has no null check, unlike add and insert, so whatever newValue.ToString() returns
			// becomes the new text of the child at index.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorObjectID", index, newValue.ToString() );
		}


		//
		// Person accessor methods
		//
		internal static  int PersonMinCount
		{
			get
			{
				// Person is optional and single: at most one child, possibly none. Every Person
				// getter below goes to index 0 or an explicit index, so callers should check
				// HasPerson or PersonCount before reading.
				return 0;
			}
		}


		internal static  int PersonMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal  int PersonCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Person");
			}
		}


		internal  PersonType Person
		{
			get
			{
				// Wraps whatever GetDomChildAt returns for index 0. With no Person child there is
				// no element to wrap, so test HasPerson first.
				return GetPersonAt(0);
			}
		}


		internal  static int GetPersonMinCount()
		{
			return 0;
		}


		internal  static int GetPersonMaxCount()
		{
			return 1;
		}


		internal  int GetPersonCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Person");
		}


		internal  bool HasPerson()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Person");
		}


		internal  PersonType NewPerson()
		{
			// Creates a detached Person element in the namespace of the document that owns this
			// node, so it can later be attached under this element. It appears in the tree only
			// after AddPerson, InsertPersonAt or ReplacePersonAt.
			return new PersonType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Person", "urn:astm-org:CCR")));
		}


		internal  PersonType GetPersonAt(int index)
		{
			// Unlike the text-only kinds, the node itself is wrapped, so edits made through the
			// returned PersonType go to the child element in place.
			return new  PersonType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Person", index));
		}


		internal XmlNode GetStartingPersonCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Person" );
		}


		internal XmlNode GetAdvancedPersonCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Person", curNode);
		}


		internal PersonType GetPersonValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Returns a wrapper around the cursor's node. Combined with GetStartingPersonCursor
			// and GetAdvancedPersonCursor this walks Person children without indexed lookups.
			return new PersonType(curNode);
		}


		internal  PersonType GetPerson()
		{
			return GetPersonAt(0);
		}


		internal  void RemovePersonAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Person", index);
		}


		internal  void RemovePerson()
		{
			// A single removal is enough for a kind whose maximum is 1.
			RemovePersonAt(0);
		}


		internal  void AddPerson(PersonType newValue)
		{
			// Appends the element held by newValue under the CCR namespace and the name Person.
			// Nothing here stops a second Person from being added beyond PersonMaxCount.
			AppendDomElement( "urn:astm-org:CCR", "Person", newValue);
		}


		internal  void InsertPersonAt(PersonType newValue, int index)
		{
			// Inserts at a position counted among Person children only.
			InsertDomElementAt( "urn:astm-org:CCR", "Person", index, newValue);
		}


		internal  void ReplacePersonAt(PersonType newValue, int index)
		{
			// Puts newValue's element in place of the Person child at index.
			ReplaceDomElementAt( "urn:astm-org:CCR", "Person", index, newValue);
		}


		//
		// Organization accessor methods
		//
		internal static  int OrganizationMinCount
		{
			get
			{
				// Organization, like Person, is optional with at most one child.
				return 0;
			}
		}


		internal static  int OrganizationMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal  int OrganizationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Organization");
			}
		}


		internal  OrganizationType Organization
		{
			get
			{
				return GetOrganizationAt(0);
			}
		}


		internal  static int GetOrganizationMinCount()
		{
			return 0;
		}


		internal  static int GetOrganizationMaxCount()
		{
			return 1;
		}


		internal  int GetOrganizationCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Organization");
		}


		internal  bool HasOrganization()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Organization");
		}


		internal  OrganizationType NewOrganization()
		{
			// Creates a detached Organization element in the owner document, the same
			// detached-element approach as NewPerson.
			return new OrganizationType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Organization", "urn:astm-org:CCR")));
		}


		internal  OrganizationType GetOrganizationAt(int index)
		{
			return new  OrganizationType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Organization", index));
		}


		internal XmlNode GetStartingOrganizationCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Organization" );
		}


		internal XmlNode GetAdvancedOrganizationCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Organization", curNode);
		}


		internal OrganizationType GetOrganizationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Throws only when the cursor is null. Any non-null node is wrapped as an
			// OrganizationType, so a cursor from another kind's walk would be accepted without a
			// check.
			return new OrganizationType(curNode);
		}


		internal  OrganizationType GetOrganization()
		{
			return GetOrganizationAt(0);
		}


		internal  void RemoveOrganizationAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Organization", index);
		}


		internal  void RemoveOrganization()
		{
			// Removes the first Organization child only, which matches OrganizationMaxCount of 1.
			RemoveOrganizationAt(0);
		}


		internal  void AddOrganization(OrganizationType newValue)
		{
			// Appends without checking OrganizationMaxCount.
			AppendDomElement( "urn:astm-org:CCR", "Organization", newValue);
		}


		internal  void InsertOrganizationAt(OrganizationType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Organization", index, newValue);
		}


		internal  void ReplaceOrganizationAt(OrganizationType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Organization", index, newValue);
		}


		//
		// InformationSystem accessor methods
		//
		internal static  int InformationSystemMinCount
		{
			get
			{
				// InformationSystem is another optional, single child: minimum 0, maximum 1.
				return 0;
			}
		}


		internal static  int InformationSystemMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal  int InformationSystemCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InformationSystem");
			}
		}


		internal  InformationSystemType InformationSystem
		{
			get
			{
				return GetInformationSystemAt(0);
			}
		}


		internal  static int GetInformationSystemMinCount()
		{
			return 0;
		}


		internal  static int GetInformationSystemMaxCount()
		{
			return 1;
		}


		internal  int GetInformationSystemCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InformationSystem");
		}


		internal  bool HasInformationSystem()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InformationSystem");
		}


		internal  InformationSystemType NewInformationSystem()
		{
			// The new element takes the name InformationSystem and the CCR namespace, matching the
			// name every other InformationSystem method searches for, so it is found once
			// attached.
			return new InformationSystemType((XmlNode)(this.domNode.OwnerDocument.CreateElement("InformationSystem", "urn:astm-org:CCR")));
		}


		internal  InformationSystemType GetInformationSystemAt(int index)
		{
			return new  InformationSystemType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InformationSystem", index));
		}


		internal XmlNode GetStartingInformationSystemCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "InformationSystem" );
		}


		internal XmlNode GetAdvancedInformationSystemCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "InformationSystem", curNode);
		}


		internal InformationSystemType GetInformationSystemValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new InformationSystemType(curNode);
		}


		internal  InformationSystemType GetInformationSystem()
		{
			return GetInformationSystemAt(0);
		}


		internal  void RemoveInformationSystemAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "InformationSystem", index);
		}


		internal  void RemoveInformationSystem()
		{
			// Single removal, as for the other kinds with a maximum of 1.
			RemoveInformationSystemAt(0);
		}


		internal  void AddInformationSystem(InformationSystemType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "InformationSystem", newValue);
		}


		internal  void InsertInformationSystemAt(InformationSystemType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "InformationSystem", index, newValue);
		}


		internal  void ReplaceInformationSystemAt(InformationSystemType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "InformationSystem", index, newValue);
		}


		//
		// IDs accessor methods
		//
		internal static  int IDsMinCount
		{
			get
			{
				return 0;
			}
		}


		internal static  int IDsMaxCount
		{
			get
			{
				// int.MaxValue serves as "no upper limit" for repeatable kinds. A caller computing
				// MaxCount minus Count gets a very large positive number, not a negative one.
				return int.MaxValue;
			}
		}


		internal  int IDsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs");
			}
		}


		internal  IDType IDs
		{
			get
			{
				// Returns only the first IDs child. Use IDsCount with GetIDsAt, the cursor methods
				// or MyIDss to reach the others.
				return GetIDsAt(0);
			}
		}


		internal  static int GetIDsMinCount()
		{
			return 0;
		}


		internal  static int GetIDsMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetIDsCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs");
		}


		internal  bool HasIDs()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "IDs");
		}


		internal  IDType NewIDs()
		{
			// Creates a detached IDs element in the owner document, ready for AddIDs or
			// InsertIDsAt.
			return new IDType((XmlNode)(this.domNode.OwnerDocument.CreateElement("IDs", "urn:astm-org:CCR")));
		}


		internal  IDType GetIDsAt(int index)
		{
			return new  IDType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "IDs", index));
		}


		internal XmlNode GetStartingIDsCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "IDs" );
		}


		internal XmlNode GetAdvancedIDsCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "IDs", curNode);
		}


		internal IDType GetIDsValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new IDType(curNode);
		}


		internal  IDType GetIDs()
		{
			return GetIDsAt(0);
		}


		internal  void RemoveIDsAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IDs", index);
		}


		internal  void RemoveIDs()
		{
			// Clears every IDs child by removing index 0 until HasIDs is false. With three IDs
			// children the loop runs three times, and the remaining children move down to index 0
			// after each removal.
			while (HasIDs())
			{
				RemoveIDsAt(0);
			}
		}


		internal  void AddIDs(IDType newValue)
		{
			// Appends after the last existing child, so the new element's IDs index equals the
			// count before the call.
			AppendDomElement( "urn:astm-org:CCR", "IDs", newValue);
		}


		internal  void InsertIDsAt(IDType newValue, int index)
		{
			// Inserting at index 0 puts the new element before all existing IDs children and
			// shifts their indexes up by one.
			InsertDomElementAt( "urn:astm-org:CCR", "IDs", index, newValue);
		}


		internal  void ReplaceIDsAt(IDType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "IDs", index, newValue);
		}


		//
		// Relation accessor methods
		//
		internal static  int RelationMinCount
		{
			get
			{
				// Relation is optional and unbounded.
				return 0;
			}
		}


		internal static  int RelationMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int RelationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Relation");
			}
		}


		internal  CodedDescriptionType Relation
		{
			get
			{
				return GetRelationAt(0);
			}
		}


		internal  static int GetRelationMinCount()
		{
			return 0;
		}


		internal  static int GetRelationMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetRelationCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Relation");
		}


		internal  bool HasRelation()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Relation");
		}


		internal  CodedDescriptionType NewRelation()
		{
			return new CodedDescriptionType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Relation", "urn:astm-org:CCR")));
		}


		internal  CodedDescriptionType GetRelationAt(int index)
		{
			// The result is a CodedDescriptionType. Only the element name Relation passed here
			// keeps it apart from the Specialty and Status children, which use the same type.
			return new  CodedDescriptionType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Relation", index));
		}


		internal XmlNode GetStartingRelationCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Relation" );
		}


		internal XmlNode GetAdvancedRelationCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Relation", curNode);
		}


		internal CodedDescriptionType GetRelationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CodedDescriptionType(curNode);
		}


		internal  CodedDescriptionType GetRelation()
		{
			return GetRelationAt(0);
		}


		internal  void RemoveRelationAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Relation", index);
		}


		internal  void RemoveRelation()
		{
			// Removes every Relation child, one at a time from the front.
			while (HasRelation())
			{
				RemoveRelationAt(0);
			}
		}


		internal  void AddRelation(CodedDescriptionType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "Relation", newValue);
		}


		internal  void InsertRelationAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Relation", index, newValue);
		}


		internal  void ReplaceRelationAt(CodedDescriptionType newValue, int index)
		{
			// The replacement is placed at the given position among Relation children; the other
			// kinds of children keep their positions.
			ReplaceDomElementAt( "urn:astm-org:CCR", "Relation", index, newValue);
		}


		//
		// Specialty accessor methods
		//
		internal static  int SpecialtyMinCount
		{
			get
			{
				// Specialty is optional and unbounded, with the same shape as Relation.
				return 0;
			}
		}


		internal static  int SpecialtyMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int SpecialtyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Specialty");
			}
		}


		internal  CodedDescriptionType Specialty
		{
			get
			{
				return GetSpecialtyAt(0);
			}
		}


		internal  static int GetSpecialtyMinCount()
		{
			return 0;
		}


		internal  static int GetSpecialtyMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetSpecialtyCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Specialty");
		}


		internal  bool HasSpecialty()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Specialty");
		}


		internal  CodedDescriptionType NewSpecialty()
		{
			// Creates a detached Specialty element in the CCR namespace, wrapped as
			// CodedDescriptionType.
			return new CodedDescriptionType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Specialty", "urn:astm-org:CCR")));
		}


		internal  CodedDescriptionType GetSpecialtyAt(int index)
		{
			return new  CodedDescriptionType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Specialty", index));
		}


		internal XmlNode GetStartingSpecialtyCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Specialty" );
		}


		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Specialty", curNode);
		}


		internal CodedDescriptionType GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CodedDescriptionType(curNode);
		}


		internal  CodedDescriptionType GetSpecialty()
		{
			return GetSpecialtyAt(0);
		}


		internal  void RemoveSpecialtyAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Specialty", index);
		}


		internal  void RemoveSpecialty()
		{
			// Removes every Specialty child, front first, until none is left.
			while (HasSpecialty())
			{
				RemoveSpecialtyAt(0);
			}
		}


		internal  void AddSpecialty(CodedDescriptionType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "Specialty", newValue);
		}


		internal  void InsertSpecialtyAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Specialty", index, newValue);
		}


		internal  void ReplaceSpecialtyAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Specialty", index, newValue);
		}


		//
		// Address accessor methods
		//
		internal static  int AddressMinCount
		{
			get
			{
				// Address is optional and unbounded.
				return 0;
			}
		}


		internal static  int AddressMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int AddressCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Address");
			}
		}


		internal  AddressType Address
		{
			get
			{
				return GetAddressAt(0);
			}
		}


		internal  static int GetAddressMinCount()
		{
			return 0;
		}


		internal  static int GetAddressMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetAddressCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Address");
		}


		internal  bool HasAddress()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Address");
		}


		internal  AddressType NewAddress()
		{
			// Creates a detached Address element. Fill it through the returned AddressType before
			// or after attaching it with AddAddress.
			return new AddressType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Address", "urn:astm-org:CCR")));
		}


		internal  AddressType GetAddressAt(int index)
		{
			return new  AddressType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Address", index));
		}


		internal XmlNode GetStartingAddressCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Address" );
		}


		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Address", curNode);
		}


		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// The cursor form wraps curNode directly, with no search by index.
			return new AddressType(curNode);
		}


		internal  AddressType GetAddress()
		{
			return GetAddressAt(0);
		}


		internal  void RemoveAddressAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Address", index);
		}


		internal  void RemoveAddress()
		{
			// Removes every Address child.
			while (HasAddress())
			{
				RemoveAddressAt(0);
			}
		}


		internal  void AddAddress(AddressType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "Address", newValue);
		}


		internal  void InsertAddressAt(AddressType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Address", index, newValue);
		}


		internal  void ReplaceAddressAt(AddressType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Address", index, newValue);
		}


		//
		// Telephone accessor methods
		//
		internal static  int TelephoneMinCount
		{
			get
			{
				// Telephone is optional and unbounded.
				return 0;
			}
		}


		internal static  int TelephoneMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int TelephoneCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Telephone");
			}
		}


		internal  CommunicationType Telephone
		{
			get
			{
				return GetTelephoneAt(0);
			}
		}


		internal  static int GetTelephoneMinCount()
		{
			return 0;
		}


		internal  static int GetTelephoneMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetTelephoneCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Telephone");
		}


		internal  bool HasTelephone()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Telephone");
		}


		internal  CommunicationType NewTelephone()
		{
			// The new element is a Telephone wrapped as CommunicationType. The same type with the
			// names EMail or URL gives the other two communication kinds.
			return new CommunicationType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Telephone", "urn:astm-org:CCR")));
		}


		internal  CommunicationType GetTelephoneAt(int index)
		{
			return new  CommunicationType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Telephone", index));
		}


		internal XmlNode GetStartingTelephoneCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Telephone" );
		}


		internal XmlNode GetAdvancedTelephoneCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Telephone", curNode);
		}


		internal CommunicationType GetTelephoneValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationType(curNode);
		}


		internal  CommunicationType GetTelephone()
		{
			return GetTelephoneAt(0);
		}


		internal  void RemoveTelephoneAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Telephone", index);
		}


		internal  void RemoveTelephone()
		{
			// Removes every Telephone child. EMail and URL children, though the same type, stay in
			// place.
			while (HasTelephone())
			{
				RemoveTelephoneAt(0);
			}
		}


		internal  void AddTelephone(CommunicationType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "Telephone", newValue);
		}


		internal  void InsertTelephoneAt(CommunicationType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Telephone", index, newValue);
		}


		internal  void ReplaceTelephoneAt(CommunicationType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Telephone", index, newValue);
		}


		//
		// EMail accessor methods
		//
		internal static  int EMailMinCount
		{
			get
			{
				// EMail is optional and unbounded.
				return 0;
			}
		}


		internal static  int EMailMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int EMailCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "EMail");
			}
		}


		internal  CommunicationType EMail
		{
			get
			{
				return GetEMailAt(0);
			}
		}


		internal  static int GetEMailMinCount()
		{
			return 0;
		}


		internal  static int GetEMailMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetEMailCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "EMail");
		}


		internal  bool HasEMail()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "EMail");
		}


		internal  CommunicationType NewEMail()
		{
			// Creates a detached EMail element in the owner document, to be attached with
			// AddEMail, InsertEMailAt or ReplaceEMailAt.
			return new CommunicationType((XmlNode)(this.domNode.OwnerDocument.CreateElement("EMail", "urn:astm-org:CCR")));
		}


		internal  CommunicationType GetEMailAt(int index)
		{
			return new  CommunicationType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "EMail", index));
		}


		internal XmlNode GetStartingEMailCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "EMail" );
		}


		internal XmlNode GetAdvancedEMailCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "EMail", curNode);
		}


		internal CommunicationType GetEMailValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationType(curNode);
		}


		internal  CommunicationType GetEMail()
		{
			return GetEMailAt(0);
		}


		internal  void RemoveEMailAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "EMail", index);
		}


		internal  void RemoveEMail()
		{
			// Removes every EMail child; Telephone and URL children are not affected.
			while (HasEMail())
			{
				RemoveEMailAt(0);
			}
		}


		internal  void AddEMail(CommunicationType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "EMail", newValue);
		}


		internal  void InsertEMailAt(CommunicationType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "EMail", index, newValue);
		}


		internal  void ReplaceEMailAt(CommunicationType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "EMail", index, newValue);
		}


		//
		// URL accessor methods
		//
		internal static  int URLMinCount
		{
			get
			{
				// URL is optional and unbounded.
				return 0;
			}
		}


		internal static  int URLMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int URLCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "URL");
			}
		}


		internal  CommunicationType URL
		{
			get
			{
				return GetURLAt(0);
			}
		}


		internal  static int GetURLMinCount()
		{
			return 0;
		}


		internal  static int GetURLMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetURLCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "URL");
		}


		internal  bool HasURL()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "URL");
		}


		internal  CommunicationType NewURL()
		{
			// Creates a detached URL element wrapped as CommunicationType.
			return new CommunicationType((XmlNode)(this.domNode.OwnerDocument.CreateElement("URL", "urn:astm-org:CCR")));
		}


		internal  CommunicationType GetURLAt(int index)
		{
			return new  CommunicationType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "URL", index));
		}


		internal XmlNode GetStartingURLCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "URL" );
		}


		internal XmlNode GetAdvancedURLCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "URL", curNode);
		}


		internal CommunicationType GetURLValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationType(curNode);
		}


		internal  CommunicationType GetURL()
		{
			return GetURLAt(0);
		}


		internal  void RemoveURLAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "URL", index);
		}


		internal  void RemoveURL()
		{
			// Removes every URL child.
			while (HasURL())
			{
				RemoveURLAt(0);
			}
		}


		internal  void AddURL(CommunicationType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "URL", newValue);
		}


		internal  void InsertURLAt(CommunicationType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "URL", index, newValue);
		}


		internal  void ReplaceURLAt(CommunicationType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "URL", index, newValue);
		}


		//
		// Status accessor methods
		//
		internal static  int StatusMinCount
		{
			get
			{
				// Status is optional and single: at most one child.
				return 0;
			}
		}


		internal static  int StatusMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal  int StatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
			}
		}



		/// <summary>
		/// NewStatus and AddStatus are declared public, while the remaining Status members are
		/// internal. Together they create a detached Status element and append it.
		/// </summary>
		public  CodedDescriptionType NewStatus()
		{
			return new CodedDescriptionType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR")));
		}
		public void AddStatus(CodedDescriptionType newValue)
		{
			// Appends without checking StatusMaxCount, so calling it twice leaves two Status
			// children, and the getters below still return only the first.
			AppendDomElement( "urn:astm-org:CCR", "Status", newValue);
		}
		internal  CodedDescriptionType Status
		{
			get
			{
				return GetStatusAt(0);
			}
		}


		internal  static int GetStatusMinCount()
		{
			return 0;
		}


		internal  static int GetStatusMaxCount()
		{
			return 1;
		}


		internal  int GetStatusCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
		}


		internal  bool HasStatus()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Status");
		}

		internal  CodedDescriptionType GetStatusAt(int index)
		{
			// Status children also surface as CodedDescriptionType; the name Status is what
			// separates them from Relation and Specialty.
			return new  CodedDescriptionType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index));
		}


		internal XmlNode GetStartingStatusCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Status" );
		}

		internal XmlNode GetAdvancedStatusCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
		}


		internal CodedDescriptionType GetStatusValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Wraps the cursor's node as CodedDescriptionType after the null check.
			return new CodedDescriptionType(curNode);
		}


		internal  CodedDescriptionType GetStatus()
		{
			return GetStatusAt(0);
		}


		internal  void RemoveStatusAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Status", index);
		}


		internal  void RemoveStatus()
		{
			// Single removal, matching the maximum of 1.
			RemoveStatusAt(0);
		}


		internal  void InsertStatusAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Status", index, newValue);
		}


		internal  void ReplaceStatusAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Status", index, newValue);
		}


		//
		// Source accessor methods
		//
		internal static  int SourceMinCount
		{
			get
			{
				// Source is required, with at least one child expected, and unbounded above. It is
				// the only repeatable kind with a minimum of 1.
				return 1;
			}
		}


		internal static  int SourceMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int SourceCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
			}
		}



		public  SourceType NewSource()
		{
			// NewSource and AddSource are public, as NewStatus and AddStatus are. NewSource builds
			// a detached Source element and AddSource appends it.
			return new SourceType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR")));
		}
		public void AddSource(SourceType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "Source", newValue);
		}
		internal  SourceType Source
		{
			get
			{
				// Returns the first Source child only; a complete element may hold more.
				return GetSourceAt(0);
			}
		}


		internal  static int GetSourceMinCount()
		{
			// Returns the same constant as SourceMinCount; both must change together.
			return 1;
		}


		internal  static int GetSourceMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetSourceCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
		}


		internal  bool HasSource()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}


		internal  SourceType GetSourceAt(int index)
		{
			return new  SourceType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}


		internal XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Source" );
		}


		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}


		internal SourceType GetSourceValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Wraps the cursor's node as SourceType after the null check.
			return new SourceType(curNode);
		}


		internal  SourceType GetSource()
		{
			return GetSourceAt(0);
		}


		internal  void RemoveSourceAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}


		internal  void RemoveSource()
		{
			// Removes every Source child, which leaves the count at 0, below SourceMinCount. Add a
			// new Source afterwards if the element must stay complete.
			while (HasSource())
			{
				RemoveSourceAt(0);
			}
		}


		internal  void InsertSourceAt(SourceType newValue, int index)
		{
			// Inserts at a position counted among Source children only.
			InsertDomElementAt( "urn:astm-org:CCR", "Source", index, newValue);
		}


		internal  void ReplaceSourceAt(SourceType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Source", index, newValue);
		}


		//
		// InternalCCRLink accessor methods
		//
		internal static  int InternalCCRLinkMinCount
		{
			get
			{
				// InternalCCRLink is optional and unbounded.
				return 0;
			}
		}


		internal static  int InternalCCRLinkMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int InternalCCRLinkCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
			}
		}


		internal  InternalCCRLinkType InternalCCRLink
		{
			get
			{
				return GetInternalCCRLinkAt(0);
			}
		}


		internal  static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}


		internal  static int GetInternalCCRLinkMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetInternalCCRLinkCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}


		internal  bool HasInternalCCRLink()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}


		internal  InternalCCRLinkType NewInternalCCRLink()
		{
			// Creates a detached InternalCCRLink element for AddInternalCCRLink or the insert and
			// replace methods.
			return new InternalCCRLinkType((XmlNode)(this.domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR")));
		}


		internal  InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new  InternalCCRLinkType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}


		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
		}


		internal XmlNode GetAdvancedInternalCCRLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}


		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new InternalCCRLinkType(curNode);
		}


		internal  InternalCCRLinkType GetInternalCCRLink()
		{
			return GetInternalCCRLinkAt(0);
		}


		internal  void RemoveInternalCCRLinkAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}


		internal  void RemoveInternalCCRLink()
		{
			// Removes every InternalCCRLink child, front first.
			while (HasInternalCCRLink())
			{
				RemoveInternalCCRLinkAt(0);
			}
		}


		internal  void AddInternalCCRLink(InternalCCRLinkType newValue)
		{
			AppendDomElement( "urn:astm-org:CCR", "InternalCCRLink", newValue);
		}


		internal  void InsertInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}


		internal  void ReplaceInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}


		//
		// ReferenceID accessor methods
		//
		internal static  int ReferenceIDMinCount
		{
			get
			{
				// ReferenceID is optional and unbounded, and holds text rather than a nested
				// structure.
				return 0;
			}
		}


		internal static  int ReferenceIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int ReferenceIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
			}
		}


		internal  SchemaString ReferenceID
		{
			get
			{
				return GetReferenceIDAt(0);
			}
		}


		internal  static int GetReferenceIDMinCount()
		{
			return 0;
		}


		internal  static int GetReferenceIDMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetReferenceIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}


		internal  bool HasReferenceID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}


		internal  SchemaString NewReferenceID()
		{
			// Returns an empty SchemaString without touching the DOM, as NewActorObjectID does.
			return new SchemaString();
		}


		internal  SchemaString GetReferenceIDAt(int index)
		{
			// Reads the text of the ReferenceID child at index through GetDomNodeValue and wraps
			// it in a new SchemaString.
			return new  SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}


		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
		}


		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}


		internal SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads InnerText from the cursor node, the same text source the ActorObjectID cursor
			// uses.
			return new SchemaString(curNode.InnerText);
		}


		internal  SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}


		internal  void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}


		internal  void RemoveReferenceID()
		{
			// Removes every ReferenceID child.
			while (HasReferenceID())
			{
				RemoveReferenceIDAt(0);
			}
		}


		internal  void AddReferenceID(SchemaString newValue)
		{
			// Null values are skipped, so a null SchemaString adds nothing and raises no error.
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString() );
			}
		}


		internal  void InsertReferenceIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString() );
			}
		}


		internal  void ReplaceReferenceIDAt(SchemaString newValue, int index)
		{
			// No null check, as with the other text replace methods.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString() );
		}


		//
		// CommentID accessor methods
		//
		internal static  int CommentIDMinCount
		{
			get
			{
				// CommentID is optional, unbounded and text-only, with the same shape as
				// ReferenceID.
				return 0;
			}
		}


		internal static  int CommentIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int CommentIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
			}
		}


		internal  SchemaString CommentID
		{
			get
			{
				return GetCommentIDAt(0);
			}
		}


		internal  static int GetCommentIDMinCount()
		{
			return 0;
		}


		internal  static int GetCommentIDMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetCommentIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}


		internal  bool HasCommentID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}


		internal  SchemaString NewCommentID()
		{
			return new SchemaString();
		}


		internal  SchemaString GetCommentIDAt(int index)
		{
			// Text is read through GetDomNodeValue and returned as a new SchemaString.
			return new  SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}


		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "CommentID" );
		}


		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}


		internal SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}


		internal  SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}


		internal  void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}


		internal  void RemoveCommentID()
		{
			// Removes every CommentID child.
			while (HasCommentID())
			{
				RemoveCommentIDAt(0);
			}
		}


		internal  void AddCommentID(SchemaString newValue)
		{
			// Skips null values. Otherwise the text from newValue.ToString() becomes a new
			// CommentID element appended last.
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString() );
			}
		}


		internal  void InsertCommentIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString() );
			}
		}


		internal  void ReplaceCommentIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString() );
		}


		//
		// Signature accessor methods
		//
		internal static  int SignatureMinCount
		{
			get
			{
				// Signature is optional and unbounded.
				return 0;
			}
		}


		internal static  int SignatureMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}


		internal  int SignatureCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
			}
		}


		internal  SignatureType2 Signature
		{
			get
			{
				return GetSignatureAt(0);
			}
		}


		internal  static int GetSignatureMinCount()
		{
			return 0;
		}


		internal  static int GetSignatureMaxCount()
		{
			return int.MaxValue;
		}


		internal  int GetSignatureCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}


		internal  bool HasSignature()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}


		internal  SignatureType2 NewSignature()
		{
			// Creates a detached Signature element wrapped as SignatureType2.
			return new SignatureType2((XmlNode)(this.domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR")));
		}


		internal  SignatureType2 GetSignatureAt(int index)
		{
			return new  SignatureType2(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}


		internal XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Signature" );
		}


		internal XmlNode GetAdvancedSignatureCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}


		internal SignatureType2 GetSignatureValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Wraps the cursor's node as SignatureType2 after the null check.
			return new SignatureType2(curNode);
		}


		internal  SignatureType2 GetSignature()
		{
			return GetSignatureAt(0);
		}


		internal  void RemoveSignatureAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}


		internal  void RemoveSignature()
		{
			// Removes every Signature child by removing index 0 until HasSignature is false. With
			// two signatures the loop runs twice and then stops.
			while (HasSignature())
			{
				RemoveSignatureAt(0);
			}
		}


		internal  void AddSignature(SignatureType2 newValue)
		{
			// Appends without a limit check; SignatureMaxCount is int.MaxValue in any case.
			AppendDomElement( "urn:astm-org:CCR", "Signature", newValue);
		}


		internal  void InsertSignatureAt(SignatureType2 newValue, int index)
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Signature", index, newValue);
		}


		internal  void ReplaceSignatureAt(SignatureType2 newValue, int index)
		{
			// Puts newValue's element in place of the Signature child at index. The index counts
			// Signature children only.
			ReplaceDomElementAt( "urn:astm-org:CCR", "Signature", index, newValue);
		}


		#endregion
	}
}
