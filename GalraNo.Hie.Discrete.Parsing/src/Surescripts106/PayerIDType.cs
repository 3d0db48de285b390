/*
 * Wraps one XML DOM node and gives typed access to its child elements in the messaging namespace,
 * with one block of members for each of twenty-five child names. Every count, read, add, insert,
 * replace and remove goes straight to the DOM through helpers inherited from Node, so the object
 * keeps no copy of child values and reads reflect the tree as it stands. Values pass in and out as
 * an__35M objects built from element text. Each child name also has a collection field whose
 * enumerator walks the children by index. Every constructor calls SetCollectionParents so those
 * collections point back at this instance before any enumeration starts.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// There must be at least one payer ID, choosing from the following subtypes: NCPDPID, FileID, StateLicenseNumber, MedicareNumber, MedicaidNumber, DentistLicenseNumber, UPIN, FacilityID, PPONumber, PayerID, ProcessorIdentificationNumber, BINLocationNumber, Commercial, MedicalRecordIdentificationNumberEHR, PatientAccountNumber, DEANumber, HIN, IndividualPolicyNumber, SecondaryCoverage, NAICCode, PromotionNumber, SocialSecurity, NPI, PriorAuthorization, or MutuallyDefined.
	/// </summary>
	/// <remarks>
	/// Class for supporting pure sequence, complex type global element
	/// </remarks>
	/// <xsd>
	///		<xs:complexType name="PayerIDType">
	///			<xs:sequence>
	///				<xs:group ref="m:PayerIDGroup" />
	///			</xs:sequence>
	///		</xs:complexType>
	/// </xsd>
	internal class PayerIDType : Node
	{
		#region Collections and Enumerators
		/// <summary>
		/// Enumerable view over the NCPDPID children of the owning PayerIDType. It holds no items
		/// itself, only the parent reference, so every enumeration reads the DOM as it is at that
		/// moment.
		/// </summary>
		internal class NCPDPIDCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until the Parent setter runs. SetCollectionParents assigns it from every
			/// constructor; an enumerator created before that would hold null and throw
			/// NullReferenceException on its first MoveNext.
			/// </summary>
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// The non-generic interface member forwards to the typed GetEnumerator below, so a
			/// foreach over an IEnumerable reference gets the same enumerator as a typed call.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Each call returns a new enumerator positioned before the first child, so two loops
			/// over the same collection never share a position.
			/// </summary>
			new internal NCPDPIDEnumerator GetEnumerator()
			{
				return new NCPDPIDEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type NCPDPIDCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class NCPDPIDEnumerator : IEnumerator
		{
			/// <summary>
			/// Fixed at construction. The enumerator never copies children; it asks this parent for
			/// the count and the value on every step.
			/// </summary>
			private readonly PayerIDType parent;
			/// <summary>
			/// A value of -1 means the enumerator sits before the first child; the first MoveNext
			/// call moves it to 0.
			/// </summary>
			private int nIndex;

			internal NCPDPIDEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads child number nIndex afresh through GetNCPDPIDAt and builds a new
					// an__35M on every access. Before any MoveNext call, -1 is passed through
					// unchanged.
					return (parent.GetNCPDPIDAt(nIndex));
				}
			}

			public void Reset()
			{
				// Rewinds to before the first child without touching the DOM; the next MoveNext
				// starts again at index 0.
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count is taken again on each step rather than cached, so children added or
				// removed during a loop change where it stops. With one NCPDPID child, the first
				// call sets nIndex to 0 and returns true (0 < 1); the second sets it to 1 and
				// returns false.
				return nIndex < parent.NCPDPIDCount;
			}

			object IEnumerator.Current
			{
				get
				{
					// Non-generic callers get the same value that the typed Current returns, typed
					// as object.
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the FileID children. Like the other collections here, it only
		/// forwards to a new FileIDEnumerator bound to the stored parent.
		/// </summary>
		internal class FileIDCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal FileIDEnumerator GetEnumerator()
			{
				return new FileIDEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type FileIDCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class FileIDEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal FileIDEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Each access reads the FileID child at the current index through GetFileIDAt,
					// so reading Current twice builds two separate an__35M objects from the same
					// node.
					return (parent.GetFileIDAt(nIndex));
				}
			}

			public void Reset()
			{
				// Only the index is reset; nothing is re-read until the next MoveNext.
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Compares against the live FileIDCount on every step. For example, with two
				// FileID children the calls return true, true, false, leaving nIndex at 2.
				return nIndex < parent.FileIDCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the StateLicenseNumber children; it becomes usable once
		/// SetCollectionParents has set its parent.
		/// </summary>
		internal class StateLicenseNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal StateLicenseNumberEnumerator GetEnumerator()
			{
				return new StateLicenseNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type StateLicenseNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class StateLicenseNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal StateLicenseNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Delegates to GetStateLicenseNumberAt with the current index; the enumerator
					// adds no caching of its own.
					return (parent.GetStateLicenseNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Incrementing before the comparison is what makes the -1 start land on index 0
				// for the first element.
				return nIndex < parent.StateLicenseNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the MedicareNumber children, backed by the parent's DOM queries
		/// rather than by a stored list.
		/// </summary>
		internal class MedicareNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal MedicareNumberEnumerator GetEnumerator()
			{
				return new MedicareNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type MedicareNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class MedicareNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal MedicareNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the MedicareNumber child at nIndex fresh on each access.
					return (parent.GetMedicareNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops when nIndex reaches MedicareNumberCount; with no such children the first
				// call already returns false, since 0 < 0 fails.
				return nIndex < parent.MedicareNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the MedicaidNumber children; every GetEnumerator call starts an
		/// independent walk.
		/// </summary>
		internal class MedicaidNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal MedicaidNumberEnumerator GetEnumerator()
			{
				return new MedicaidNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type MedicaidNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class MedicaidNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal MedicaidNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the MedicaidNumber child at nIndex through GetMedicaidNumberAt on each
					// access.
					return (parent.GetMedicaidNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The bound is recounted on each call, so removing a MedicaidNumber child mid-loop
				// shortens the walk.
				return nIndex < parent.MedicaidNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the DentistLicenseNumber children of the parent node.
		/// </summary>
		internal class DentistLicenseNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal DentistLicenseNumberEnumerator GetEnumerator()
			{
				return new DentistLicenseNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type DentistLicenseNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class DentistLicenseNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal DentistLicenseNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the DentistLicenseNumber child at nIndex through the parent on each
					// access.
					return (parent.GetDentistLicenseNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns false once nIndex equals DentistLicenseNumberCount, leaving nIndex one
				// past the last valid index.
				return nIndex < parent.DentistLicenseNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the UPIN children; its parent field is set only through the
		/// write-only Parent property.
		/// </summary>
		internal class UPINCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal UPINEnumerator GetEnumerator()
			{
				return new UPINEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type UPINCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class UPINEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal UPINEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the UPIN child at nIndex through GetUPINAt on each access.
					return (parent.GetUPINAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Advances first and then tests against the live UPINCount, which is the same
				// order every enumerator in this type uses.
				return nIndex < parent.UPINCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the FacilityID children of the owning node.
		/// </summary>
		internal class FacilityIDCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal FacilityIDEnumerator GetEnumerator()
			{
				return new FacilityIDEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type FacilityIDCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class FacilityIDEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal FacilityIDEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the FacilityID child at nIndex on each access, so changes to that
					// child's text between reads are visible.
					return (parent.GetFacilityIDAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns true while nIndex is below FacilityIDCount; with a count of 1, only the
				// first call succeeds.
				return nIndex < parent.FacilityIDCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the PPONumber children of the owning node.
		/// </summary>
		internal class PPONumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal PPONumberEnumerator GetEnumerator()
			{
				return new PPONumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type PPONumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class PPONumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal PPONumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the PPONumber child at nIndex through GetPPONumberAt on each access.
					return (parent.GetPPONumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The PPONumberCount bound is re-read on every step rather than captured when the
				// enumerator is created.
				return nIndex < parent.PPONumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the PayerID children. Note that PayerIDType is the owner type and
		/// PayerID is one of its child names.
		/// </summary>
		internal class PayerIDCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal PayerIDEnumerator GetEnumerator()
			{
				return new PayerIDEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type PayerIDCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class PayerIDEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal PayerIDEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the PayerID child at nIndex through GetPayerIDAt on each access.
					return (parent.GetPayerIDAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Ends the walk when nIndex reaches PayerIDCount.
				return nIndex < parent.PayerIDCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the ProcessorIdentificationNumber children.
		/// </summary>
		internal class ProcessorIdentificationNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal ProcessorIdentificationNumberEnumerator GetEnumerator()
			{
				return new ProcessorIdentificationNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type ProcessorIdentificationNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class ProcessorIdentificationNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal ProcessorIdentificationNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the ProcessorIdentificationNumber child at nIndex through the parent
					// on each access.
					return (parent.GetProcessorIdentificationNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Increments and then compares against the live
				// ProcessorIdentificationNumberCount.
				return nIndex < parent.ProcessorIdentificationNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the BINLocationNumber children.
		/// </summary>
		internal class BINLocationNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal BINLocationNumberEnumerator GetEnumerator()
			{
				return new BINLocationNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type BINLocationNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class BINLocationNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal BINLocationNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the BINLocationNumber child at nIndex through GetBINLocationNumberAt
					// on each access.
					return (parent.GetBINLocationNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns false when there are no further BINLocationNumber children at or after
				// the new index.
				return nIndex < parent.BINLocationNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the Commercial children.
		/// </summary>
		internal class CommercialCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal CommercialEnumerator GetEnumerator()
			{
				return new CommercialEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type CommercialCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class CommercialEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal CommercialEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the Commercial child at nIndex on each access.
					return (parent.GetCommercialAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Uses the live CommercialCount, so the walk length follows the DOM at each step.
				return nIndex < parent.CommercialCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the MedicalRecordIdentificationNumberEHR children.
		/// </summary>
		internal class MedicalRecordIdentificationNumberEHRCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal MedicalRecordIdentificationNumberEHREnumerator GetEnumerator()
			{
				return new MedicalRecordIdentificationNumberEHREnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type MedicalRecordIdentificationNumberEHRCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class MedicalRecordIdentificationNumberEHREnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal MedicalRecordIdentificationNumberEHREnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the MedicalRecordIdentificationNumberEHR child at nIndex through the
					// parent on each access.
					return (parent.GetMedicalRecordIdentificationNumberEHRAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Advances and then tests against the current
				// MedicalRecordIdentificationNumberEHRCount.
				return nIndex < parent.MedicalRecordIdentificationNumberEHRCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the PatientAccountNumber children.
		/// </summary>
		internal class PatientAccountNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal PatientAccountNumberEnumerator GetEnumerator()
			{
				return new PatientAccountNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type PatientAccountNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class PatientAccountNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal PatientAccountNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the PatientAccountNumber child at nIndex on each access.
					return (parent.GetPatientAccountNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops once nIndex reaches PatientAccountNumberCount.
				return nIndex < parent.PatientAccountNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the DEANumber children.
		/// </summary>
		internal class DEANumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal DEANumberEnumerator GetEnumerator()
			{
				return new DEANumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type DEANumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class DEANumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal DEANumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the DEANumber child at nIndex through GetDEANumberAt on each access.
					return (parent.GetDEANumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Uses the live DEANumberCount on every call.
				return nIndex < parent.DEANumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the HIN children.
		/// </summary>
		internal class HINCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal HINEnumerator GetEnumerator()
			{
				return new HINEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type HINCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class HINEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal HINEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the HIN child at nIndex through GetHINAt on each access.
					return (parent.GetHINAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns false as soon as nIndex is no longer below HINCount.
				return nIndex < parent.HINCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the IndividualPolicyNumber children.
		/// </summary>
		internal class IndividualPolicyNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal IndividualPolicyNumberEnumerator GetEnumerator()
			{
				return new IndividualPolicyNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type IndividualPolicyNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class IndividualPolicyNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal IndividualPolicyNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the IndividualPolicyNumber child at nIndex on each access.
					return (parent.GetIndividualPolicyNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Advances and then compares against the live IndividualPolicyNumberCount.
				return nIndex < parent.IndividualPolicyNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the SecondaryCoverage children.
		/// </summary>
		internal class SecondaryCoverageCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal SecondaryCoverageEnumerator GetEnumerator()
			{
				return new SecondaryCoverageEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type SecondaryCoverageCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class SecondaryCoverageEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal SecondaryCoverageEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the SecondaryCoverage child at nIndex through the parent on each
					// access.
					return (parent.GetSecondaryCoverageAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Ends the walk at SecondaryCoverageCount, recounted on each call.
				return nIndex < parent.SecondaryCoverageCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the NAICCode children.
		/// </summary>
		internal class NAICCodeCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal NAICCodeEnumerator GetEnumerator()
			{
				return new NAICCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type NAICCodeCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class NAICCodeEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal NAICCodeEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the NAICCode child at nIndex through GetNAICCodeAt on each access.
					return (parent.GetNAICCodeAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns true only while nIndex is below NAICCodeCount.
				return nIndex < parent.NAICCodeCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the PromotionNumber children.
		/// </summary>
		internal class PromotionNumberCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal PromotionNumberEnumerator GetEnumerator()
			{
				return new PromotionNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type PromotionNumberCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class PromotionNumberEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal PromotionNumberEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the PromotionNumber child at nIndex on each access.
					return (parent.GetPromotionNumberAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Uses the live PromotionNumberCount as its bound.
				return nIndex < parent.PromotionNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the SocialSecurity children.
		/// </summary>
		internal class SocialSecurityCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal SocialSecurityEnumerator GetEnumerator()
			{
				return new SocialSecurityEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type SocialSecurityCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class SocialSecurityEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal SocialSecurityEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the SocialSecurity child at nIndex through GetSocialSecurityAt on each
					// access.
					return (parent.GetSocialSecurityAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops when nIndex reaches SocialSecurityCount.
				return nIndex < parent.SocialSecurityCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the NPI children.
		/// </summary>
		internal class NPICollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal NPIEnumerator GetEnumerator()
			{
				return new NPIEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type NPICollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class NPIEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal NPIEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the NPI child at nIndex through GetNPIAt on each access.
					return (parent.GetNPIAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Advances and then compares against the live NPICount.
				return nIndex < parent.NPICount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the PriorAuthorization children.
		/// </summary>
		internal class PriorAuthorizationCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type PriorAuthorizationCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class PriorAuthorizationEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal PriorAuthorizationEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the PriorAuthorization child at nIndex on each access.
					return (parent.GetPriorAuthorizationAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Ends the walk at PriorAuthorizationCount, which is recounted on each call.
				return nIndex < parent.PriorAuthorizationCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Enumerable view over the MutuallyDefined children, the last of the twenty-five
		/// collection types.
		/// </summary>
		internal class MutuallyDefinedCollection : IEnumerable
		{
			private PayerIDType parent;

			internal PayerIDType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			new internal MutuallyDefinedEnumerator GetEnumerator()
			{
				return new MutuallyDefinedEnumerator(parent);
			}
		}

		/// <summary>
		/// IEnumerator for type MutuallyDefinedCollection.
		/// </summary>
		/// <remarks>
		/// Class for supporting array declaration collection of local element
		/// </remarks>
		internal class MutuallyDefinedEnumerator : IEnumerator
		{
			private readonly PayerIDType parent;
			private int nIndex;

			internal MutuallyDefinedEnumerator(PayerIDType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35M Current
			{
				get
				{
					// Reads the MutuallyDefined child at nIndex through GetMutuallyDefinedAt on
					// each access.
					return (parent.GetMutuallyDefinedAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Returns false once nIndex reaches MutuallyDefinedCount.
				return nIndex < parent.MutuallyDefinedCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}
		#endregion Collections and Enumerators

		#region Collection members

		/// <summary>
		/// There is one collection object per child name. Each is created together with the
		/// PayerIDType and later bound to it by SetCollectionParents; these fields are the entry
		/// points for a foreach over each kind of child.
		/// </summary>
		internal NCPDPIDCollection MyNCPDPIDs = new NCPDPIDCollection();
		internal FileIDCollection MyFileIDs = new FileIDCollection();
		internal StateLicenseNumberCollection MyStateLicenseNumbers = new StateLicenseNumberCollection();
		internal MedicareNumberCollection MyMedicareNumbers = new MedicareNumberCollection();
		internal MedicaidNumberCollection MyMedicaidNumbers = new MedicaidNumberCollection();
		internal DentistLicenseNumberCollection MyDentistLicenseNumbers = new DentistLicenseNumberCollection();
		internal UPINCollection MyUPINs = new UPINCollection();
		internal FacilityIDCollection MyFacilityIDs = new FacilityIDCollection();
		internal PPONumberCollection MyPPONumbers = new PPONumberCollection();
		internal PayerIDCollection MyPayerIDs = new PayerIDCollection();
		internal ProcessorIdentificationNumberCollection MyProcessorIdentificationNumbers = new ProcessorIdentificationNumberCollection();
		internal BINLocationNumberCollection MyBINLocationNumbers = new BINLocationNumberCollection();
		internal CommercialCollection MyCommercials = new CommercialCollection();
		internal MedicalRecordIdentificationNumberEHRCollection MyMedicalRecordIdentificationNumberEHRs = new MedicalRecordIdentificationNumberEHRCollection();
		internal PatientAccountNumberCollection MyPatientAccountNumbers = new PatientAccountNumberCollection();
		internal DEANumberCollection MyDEANumbers = new DEANumberCollection();
		internal HINCollection MyHINs = new HINCollection();
		internal IndividualPolicyNumberCollection MyIndividualPolicyNumbers = new IndividualPolicyNumberCollection();
		internal SecondaryCoverageCollection MySecondaryCoverages = new SecondaryCoverageCollection();
		internal NAICCodeCollection MyNAICCodes = new NAICCodeCollection();
		internal PromotionNumberCollection MyPromotionNumbers = new PromotionNumberCollection();
		internal SocialSecurityCollection MySocialSecuritys = new SocialSecurityCollection();
		internal NPICollection MyNPIs = new NPICollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal MutuallyDefinedCollection MyMutuallyDefineds = new MutuallyDefinedCollection();

		#endregion Collection members

		#region CTOR

		/// <summary>
		/// Overloaded constructor.  Creates a new xml element given a document.
		/// </summary>
		internal PayerIDType(XmlDocument doc)
			: base(doc)
		{
			// Field initializers have already run by this point, so the collections exist but
			// still hold a null parent until this call binds them.
			SetCollectionParents();
		}

		/// <summary>
		/// Overloaded constructor.  Wraps an existing xml element in this type.
		/// </summary>
		internal PayerIDType(System.Xml.XmlNode node)
			: base(node)
		{
			// Performs the same binding step as the other constructors; afterwards the collections
			// read children through whatever node the base constructor set up.
			SetCollectionParents();
		}

		/// <summary>
		/// Overloaded constructor.
		/// </summary>
		internal PayerIDType(Node node)
			: base(node)
		{
			// Performs the binding step again, because each instance needs its own collections to
			// point at itself and not at the Node it was built from.
			SetCollectionParents();
		}

		/// <summary>
		/// Overloaded constructor. Creates a new xml element with namespace, prefix, and specified name
		/// </summary>
		internal PayerIDType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			// Binds the collections after the base constructor has created the named element, so
			// enumeration works on the new, still childless element.
			SetCollectionParents();
		}

		/// <summary>
		/// Internal method. Resets the prefixes of the DOM element hierarchy.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// A single cursor is reused for all twenty-five child names. Each block below resets
			// it with GetDomFirstChild, so no block depends on where the previous one ended.
			XmlNode tmpNode;

			// Each block visits every child with one name, passes it to InternalAdjustPrefix with
			// the same true flag, and stops when GetDomNextChild returns null.
			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				// The next node is fetched from tmpNode only after tmpNode has been adjusted, so
				// the walk continues from the node just handled.
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", tmpNode);
			}

			// The PayerID children get the same treatment as every other name; no name is handled
			// differently in this method.
			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", tmpNode);
			}

			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", tmpNode);
			}

			// MutuallyDefined is the last name visited. A child name added to this type needs its
			// own block here, or its prefix is left as it was.
			tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
			while (tmpNode != null)
			{
				InternalAdjustPrefix(tmpNode, true);
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", tmpNode);
			}
		}

		#endregion

		/// <summary>
		/// Sets the xml type declaration for this element
		/// </summary>
		internal void SetXsiType()
		{
			// The explicit cast throws InvalidCastException if domNode is not an XmlElement, so
			// this is meant only for instances that wrap an element.
			System.Xml.XmlElement elem = (XmlElement)domNode;
			// Sets the attribute with local name type in the XML Schema instance namespace to the
			// literal PayerIDType. Calling this twice overwrites the same attribute instead of
			// adding a second one.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PayerIDType");
		}

		/// <summary>	
		/// Sets the parents of the collections instantiated in the constructor.  This must be done in the constructor
		/// so that any derived types will have the correct item set.
		/// </summary>
		private void  SetCollectionParents()
		{
			// Each assignment binds one collection to this instance. A collection field added
			// later must also be bound here, or its enumerator gets a null parent.
			MyNCPDPIDs.Parent = this;
			MyFileIDs.Parent = this;
			MyStateLicenseNumbers.Parent = this;
			MyMedicareNumbers.Parent = this;
			MyMedicaidNumbers.Parent = this;
			MyDentistLicenseNumbers.Parent = this;
			MyUPINs.Parent = this;
			MyFacilityIDs.Parent = this;
			MyPPONumbers.Parent = this;
			MyPayerIDs.Parent = this;
			MyProcessorIdentificationNumbers.Parent = this;
			MyBINLocationNumbers.Parent = this;
			MyCommercials.Parent = this;
			MyMedicalRecordIdentificationNumberEHRs.Parent = this;
			MyPatientAccountNumbers.Parent = this;
			MyDEANumbers.Parent = this;
			MyHINs.Parent = this;
			MyIndividualPolicyNumbers.Parent = this;
			MySecondaryCoverages.Parent = this;
			MyNAICCodes.Parent = this;
			MyPromotionNumbers.Parent = this;
			MySocialSecuritys.Parent = this;
			MyNPIs.Parent = this;
			MyPriorAuthorizations.Parent = this;
			MyMutuallyDefineds.Parent = this;
		}
		
		#region NCPDPID

		/// <remarks/>
		internal static int NCPDPIDMinCount
		{
			// Both bounds are the constant 1, the same figures that GetNCPDPIDMinCount and
			// GetNCPDPIDMaxCount return. AddNCPDPID and InsertNCPDPIDAt do not consult them.
			get { return 1; }
		}

		/// <remarks/>
		internal static int NCPDPIDMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int NCPDPIDCount
		{
			get
			{
				// Counts the live DOM children that are elements in the messaging namespace with
				// local name NCPDPID; children with other names do not count.
				// NCPDPIDEnumerator.MoveNext relies on this count.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" );
			}
		}

		/// <remarks/>
		internal an__35M NCPDPID
		{
			get
			{
				// Shorthand for index 0: it reads the first NCPDPID child the same way
				// GetNCPDPIDAt reads any index.
				return GetNCPDPIDAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetNCPDPIDMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetNCPDPIDMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetNCPDPIDCount()
		{
			// Runs the same query as the NCPDPIDCount property and returns the same value.
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" );
		}

		// Determines if this optional element is null
		internal bool HasNCPDPID()
		{
			// Asks HasDomChild with the same node type, namespace and name that the counter uses.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" );
		}


		/// <remarks/>
		internal an__35M NewNCPDPID()
		{
			// Builds an an__35M with its parameterless constructor and touches no XML. The value
			// only becomes a child after it is passed to AddNCPDPID or InsertNCPDPIDAt.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetNCPDPIDAt(int index)
		{
			// Finds child number index among the NCPDPID elements with GetDomChildAt, takes its
			// value with GetDomNodeValue and wraps that value in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index ) ));
		}

		internal XmlNode GetStartingNCPDPIDCursor()
		{
			// This is the starting point of a cursor walk. A null result means there is nothing to
			// walk, which ends a loop the same way the loops in AdjustPrefix end.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" );
		}

		internal XmlNode GetAdvancedNCPDPIDCursor(XmlNode curNode)
		{
			// Moves from curNode to the next NCPDPID child. A full walk is: start, read with
			// GetNCPDPIDValueAtCursor, advance, and repeat until this method returns null.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", curNode );
		}

		internal an__35M GetNCPDPIDValueAtCursor(XmlNode curNode)
		{
			// Reading past the end of a walk throws XmlException with the message Out of range
			// instead of returning an empty value.
			if (curNode == null)
				throw new XmlException("Out of range");

			// Cursor reads take the node's InnerText directly, whereas GetNCPDPIDAt goes through
			// GetDomNodeValue.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetNCPDPID()
		{
			return GetNCPDPIDAt(0);
		}
		
		/// <remarks/>
		internal void RemoveNCPDPIDAt(int index)
		{
			// The index counts only NCPDPID children, so other names under this node do not shift
			// it.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index );
		}
		
		/// <remarks/>
		internal void RemoveNCPDPID()
		{
			// Removes the first NCPDPID child by delegating with index 0.
			RemoveNCPDPIDAt(0);
		}

		/// <remarks/>
		internal XmlNode AddNCPDPID(an__35M newValue)
		{
			// If IsNull is true for newValue, nothing is added and the method returns null, so a
			// null return means no child was written.
			if (!newValue.IsNull())
			{
				// Appends a new NCPDPID element that holds newValue.ToString() and returns that
				// node to the caller.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertNCPDPIDAt(an__35M newValue, int index)
		{
			// A null value is skipped silently here, and there is no return value to show that it
			// was skipped.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceNCPDPIDAt(an__35M newValue, int index)
		{
			// Unlike Add and Insert there is no IsNull test here, so the text from
			// newValue.ToString() replaces the child at index whatever the value is.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString() );
		}


		#endregion

		#region FileID

		/// <remarks/>
		internal static int FileIDMinCount
		{
			// Both counts are the fixed value 1, mirrored by GetFileIDMinCount and
			// GetFileIDMaxCount.
			get { return 1; }
		}

		/// <remarks/>
		internal static int FileIDMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int FileIDCount
		{
			get
			{
				// Counts the FileID elements in the messaging namespace that are currently under
				// this node.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" );
			}
		}

		/// <remarks/>
		internal an__35M FileID
		{
			get
			{
				// Reads the first FileID child, index 0, through GetFileIDAt.
				return GetFileIDAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetFileIDMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetFileIDMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetFileIDCount()
		{
			// Returns the same value as the FileIDCount property.
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" );
		}

		// Determines if this optional element is null
		internal bool HasFileID()
		{
			// Uses the same type, namespace and name filter as the FileID counter.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID" );
		}


		/// <remarks/>
		internal an__35M NewFileID()
		{
			// Returns a detached an__35M; no FileID element exists until the value is added or
			// inserted.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetFileIDAt(int index)
		{
			// Locates the FileID child at index, reads it with GetDomNodeValue and wraps the text
			// in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index ) ));
		}

		internal XmlNode GetStartingFileIDCursor()
		{
			// Returns the first FileID child as a cursor; a null result means there are none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID" );
		}

		internal XmlNode GetAdvancedFileIDCursor(XmlNode curNode)
		{
			// Steps from curNode to the following FileID child, returning null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", curNode );
		}

		internal an__35M GetFileIDValueAtCursor(XmlNode curNode)
		{
			// A null cursor, meaning the walk has passed its end, throws XmlException with the
			// message Out of range.
			if (curNode == null)
				throw new XmlException("Out of range");

			// Takes InnerText from the cursor node itself, without an index lookup.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetFileID()
		{
			return GetFileIDAt(0);
		}
		
		/// <remarks/>
		internal void RemoveFileIDAt(int index)
		{
			// Deletes the FileID child at index; the index counts FileID elements only.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index );
		}
		
		/// <remarks/>
		internal void RemoveFileID()
		{
			// Removes the first FileID child.
			RemoveFileIDAt(0);
		}

		/// <remarks/>
		internal XmlNode AddFileID(an__35M newValue)
		{
			// An an__35M that reports IsNull is not written, and the caller receives null instead
			// of a node.
			if (!newValue.IsNull())
			{
				// Appends a FileID element with the value's text and returns the new node.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", newValue.ToString() );
			}
			// Reached only when newValue was null, so callers can test the result for null to see
			// whether anything was added.
			return null;
		}

		/// <remarks/>
		internal void InsertFileIDAt(an__35M newValue, int index)
		{
			// A null value is dropped without any signal to the caller.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceFileIDAt(an__35M newValue, int index)
		{
			// No IsNull check is made here, so the child at index always receives
			// newValue.ToString().
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString() );
		}


		#endregion

		#region StateLicenseNumber

		/// <remarks/>
		internal static int StateLicenseNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int StateLicenseNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int StateLicenseNumberCount
		{
			get
			{
				// Counts the live StateLicenseNumber element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" );
			}
		}

		/// <remarks/>
		internal an__35M StateLicenseNumber
		{
			get
			{
				// Reads the first StateLicenseNumber child through GetStateLicenseNumberAt(0).
				return GetStateLicenseNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetStateLicenseNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetStateLicenseNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetStateLicenseNumberCount()
		{
			// Gives the same result as the StateLicenseNumberCount property.
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" );
		}

		// Determines if this optional element is null
		internal bool HasStateLicenseNumber()
		{
			// Checks for StateLicenseNumber children with the same filter as the counter.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" );
		}


		/// <remarks/>
		internal an__35M NewStateLicenseNumber()
		{
			// Creates an empty an__35M only; the DOM is untouched.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetStateLicenseNumberAt(int index)
		{
			// Reads the StateLicenseNumber child at index through GetDomChildAt and
			// GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index ) ));
		}

		internal XmlNode GetStartingStateLicenseNumberCursor()
		{
			// First StateLicenseNumber child, or null when none exists.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" );
		}

		internal XmlNode GetAdvancedStateLicenseNumberCursor(XmlNode curNode)
		{
			// Next StateLicenseNumber after curNode, or null at the end of the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", curNode );
		}

		internal an__35M GetStateLicenseNumberValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetStateLicenseNumber()
		{
			return GetStateLicenseNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveStateLicenseNumberAt(int index)
		{
			// Removes the StateLicenseNumber child at index, counted among StateLicenseNumber
			// elements only.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveStateLicenseNumber()
		{
			RemoveStateLicenseNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddStateLicenseNumber(an__35M newValue)
		{
			// Values reporting IsNull are not appended.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", newValue.ToString() );
			}
			// Null signals that newValue was null and nothing was added.
			return null;
		}

		/// <remarks/>
		internal void InsertStateLicenseNumberAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged, and no result reports that.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceStateLicenseNumberAt(an__35M newValue, int index)
		{
			// The text replaces the child at index even for a null value, because no IsNull check
			// is made.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString() );
		}


		#endregion

		#region MedicareNumber

		/// <remarks/>
		internal static int MedicareNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int MedicareNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int MedicareNumberCount
		{
			get
			{
				// Counts the MedicareNumber element children currently in the DOM.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" );
			}
		}

		/// <remarks/>
		internal an__35M MedicareNumber
		{
			get
			{
				// Index-0 shorthand for the first MedicareNumber child.
				return GetMedicareNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetMedicareNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetMedicareNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetMedicareNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" );
		}

		// Determines if this optional element is null
		internal bool HasMedicareNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" );
		}


		/// <remarks/>
		internal an__35M NewMedicareNumber()
		{
			// Creates a detached an__35M for later use with AddMedicareNumber or
			// InsertMedicareNumberAt.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetMedicareNumberAt(int index)
		{
			// Reads the MedicareNumber child at index and wraps its DOM value in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index ) ));
		}

		internal XmlNode GetStartingMedicareNumberCursor()
		{
			// Returns the first MedicareNumber child to start a cursor walk, or null if there is
			// none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" );
		}

		internal XmlNode GetAdvancedMedicareNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", curNode );
		}

		internal an__35M GetMedicareNumberValueAtCursor(XmlNode curNode)
		{
			// Passing the null that ends a walk throws XmlException with the message Out of range.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetMedicareNumber()
		{
			return GetMedicareNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveMedicareNumberAt(int index)
		{
			// Removes the MedicareNumber child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveMedicareNumber()
		{
			RemoveMedicareNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddMedicareNumber(an__35M newValue)
		{
			// Null values are not written; the method then returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertMedicareNumberAt(an__35M newValue, int index)
		{
			// Skips null values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceMedicareNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally, since there is no IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString() );
		}


		#endregion

		#region MedicaidNumber

		/// <remarks/>
		internal static int MedicaidNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int MedicaidNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int MedicaidNumberCount
		{
			get
			{
				// Counts the MedicaidNumber element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" );
			}
		}

		/// <remarks/>
		internal an__35M MedicaidNumber
		{
			get
			{
				return GetMedicaidNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetMedicaidNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetMedicaidNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetMedicaidNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" );
		}

		// Determines if this optional element is null
		internal bool HasMedicaidNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" );
		}


		/// <remarks/>
		internal an__35M NewMedicaidNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetMedicaidNumberAt(int index)
		{
			// Reads the MedicaidNumber child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index ) ));
		}

		internal XmlNode GetStartingMedicaidNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" );
		}

		internal XmlNode GetAdvancedMedicaidNumberCursor(XmlNode curNode)
		{
			// Advances the cursor to the next MedicaidNumber child; null marks the end.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", curNode );
		}

		internal an__35M GetMedicaidNumberValueAtCursor(XmlNode curNode)
		{
			// Rejects a null cursor with XmlException and the message Out of range.
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads InnerText from the given node directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetMedicaidNumber()
		{
			return GetMedicaidNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveMedicaidNumberAt(int index)
		{
			// Removes the MedicaidNumber child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveMedicaidNumber()
		{
			// Removes the first MedicaidNumber child.
			RemoveMedicaidNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddMedicaidNumber(an__35M newValue)
		{
			// Appends only when newValue is not null; otherwise the method returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertMedicaidNumberAt(an__35M newValue, int index)
		{
			// A null value causes nothing to be inserted.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceMedicaidNumberAt(an__35M newValue, int index)
		{
			// Writes newValue.ToString() at index without checking IsNull.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString() );
		}


		#endregion

		#region DentistLicenseNumber

		/// <remarks/>
		internal static int DentistLicenseNumberMinCount
		{
			// Both the minimum and the maximum are 1 for DentistLicenseNumber, and this type does
			// not enforce them.
			get { return 1; }
		}

		/// <remarks/>
		internal static int DentistLicenseNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int DentistLicenseNumberCount
		{
			get
			{
				// Counts the DentistLicenseNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" );
			}
		}

		/// <remarks/>
		internal an__35M DentistLicenseNumber
		{
			get
			{
				// Reads the first DentistLicenseNumber child.
				return GetDentistLicenseNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetDentistLicenseNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetDentistLicenseNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetDentistLicenseNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" );
		}

		// Determines if this optional element is null
		internal bool HasDentistLicenseNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" );
		}


		/// <remarks/>
		internal an__35M NewDentistLicenseNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetDentistLicenseNumberAt(int index)
		{
			// Locates the DentistLicenseNumber child at index and wraps its value in a new
			// an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index ) ));
		}

		internal XmlNode GetStartingDentistLicenseNumberCursor()
		{
			// Cursor start: the first DentistLicenseNumber child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" );
		}

		internal XmlNode GetAdvancedDentistLicenseNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", curNode );
		}

		internal an__35M GetDentistLicenseNumberValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetDentistLicenseNumber()
		{
			return GetDentistLicenseNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveDentistLicenseNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveDentistLicenseNumber()
		{
			RemoveDentistLicenseNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddDentistLicenseNumber(an__35M newValue)
		{
			// Null values produce no element and a null return.
			if (!newValue.IsNull())
			{
				// Appends a DentistLicenseNumber element and returns the node.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertDentistLicenseNumberAt(an__35M newValue, int index)
		{
			// Does nothing for a null value.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceDentistLicenseNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index without an IsNull test.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString() );
		}


		#endregion

		#region UPIN

		/// <remarks/>
		internal static int UPINMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int UPINMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int UPINCount
		{
			get
			{
				// Counts the UPIN element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" );
			}
		}

		/// <remarks/>
		internal an__35M UPIN
		{
			get
			{
				return GetUPINAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetUPINMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetUPINMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetUPINCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" );
		}

		// Determines if this optional element is null
		internal bool HasUPIN()
		{
			// Checks for UPIN children with the same filter as UPINCount.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" );
		}


		/// <remarks/>
		internal an__35M NewUPIN()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetUPINAt(int index)
		{
			// Reads the UPIN child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index ) ));
		}

		internal XmlNode GetStartingUPINCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" );
		}

		internal XmlNode GetAdvancedUPINCursor(XmlNode curNode)
		{
			// Moves the cursor to the next UPIN child, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", curNode );
		}

		internal an__35M GetUPINValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetUPIN()
		{
			return GetUPINAt(0);
		}
		
		/// <remarks/>
		internal void RemoveUPINAt(int index)
		{
			// Removes the UPIN child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index );
		}
		
		/// <remarks/>
		internal void RemoveUPIN()
		{
			RemoveUPINAt(0);
		}

		/// <remarks/>
		internal XmlNode AddUPIN(an__35M newValue)
		{
			// Appends only when IsNull is false; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertUPINAt(an__35M newValue, int index)
		{
			// Null values are skipped silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceUPINAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString() );
		}


		#endregion

		#region FacilityID

		/// <remarks/>
		internal static int FacilityIDMinCount
		{
			// The minimum count for FacilityID is the constant 1.
			get { return 1; }
		}

		/// <remarks/>
		internal static int FacilityIDMaxCount
		{
			// The maximum count for FacilityID is also 1.
			get { return 1; }
		}

		/// <remarks/>
		internal int FacilityIDCount
		{
			get
			{
				// Counts the FacilityID element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" );
			}
		}

		/// <remarks/>
		internal an__35M FacilityID
		{
			get
			{
				return GetFacilityIDAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetFacilityIDMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetFacilityIDMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetFacilityIDCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" );
		}

		// Determines if this optional element is null
		internal bool HasFacilityID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" );
		}


		/// <remarks/>
		internal an__35M NewFacilityID()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetFacilityIDAt(int index)
		{
			// Reads the FacilityID child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index ) ));
		}

		internal XmlNode GetStartingFacilityIDCursor()
		{
			// Returns the first FacilityID child, or null when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" );
		}

		internal XmlNode GetAdvancedFacilityIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", curNode );
		}

		internal an__35M GetFacilityIDValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetFacilityID()
		{
			return GetFacilityIDAt(0);
		}
		
		/// <remarks/>
		internal void RemoveFacilityIDAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index );
		}
		
		/// <remarks/>
		internal void RemoveFacilityID()
		{
			// Removes the first FacilityID child.
			RemoveFacilityIDAt(0);
		}

		/// <remarks/>
		internal XmlNode AddFacilityID(an__35M newValue)
		{
			// A null value is not appended.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", newValue.ToString() );
			}
			// Null tells the caller that nothing was added.
			return null;
		}

		/// <remarks/>
		internal void InsertFacilityIDAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceFacilityIDAt(an__35M newValue, int index)
		{
			// Writes the value at index even when it is null, since there is no IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString() );
		}


		#endregion

		#region PPONumber

		/// <remarks/>
		internal static int PPONumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int PPONumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int PPONumberCount
		{
			get
			{
				// Counts the PPONumber element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" );
			}
		}

		/// <remarks/>
		internal an__35M PPONumber
		{
			get
			{
				// Reads the first PPONumber child.
				return GetPPONumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetPPONumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetPPONumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetPPONumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" );
		}

		// Determines if this optional element is null
		internal bool HasPPONumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" );
		}


		/// <remarks/>
		internal an__35M NewPPONumber()
		{
			// Creates a detached an__35M; nothing is added to the DOM.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetPPONumberAt(int index)
		{
			// Reads the PPONumber child at index and wraps its value in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index ) ));
		}

		internal XmlNode GetStartingPPONumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" );
		}

		internal XmlNode GetAdvancedPPONumberCursor(XmlNode curNode)
		{
			// Advances the cursor to the next PPONumber child; null ends the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", curNode );
		}

		internal an__35M GetPPONumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads the cursor node's InnerText directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetPPONumber()
		{
			return GetPPONumberAt(0);
		}
		
		/// <remarks/>
		internal void RemovePPONumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index );
		}
		
		/// <remarks/>
		internal void RemovePPONumber()
		{
			RemovePPONumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddPPONumber(an__35M newValue)
		{
			// Appends only non-null values; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertPPONumberAt(an__35M newValue, int index)
		{
			// Skips null values without any signal.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplacePPONumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString() );
		}


		#endregion

		#region PayerID

		/// <remarks/>
		internal static int PayerIDMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int PayerIDMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int PayerIDCount
		{
			get
			{
				// Counts the PayerID element children, which are separate from this owning
				// PayerIDType node.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" );
			}
		}

		/// <remarks/>
		internal an__35M PayerID
		{
			get
			{
				return GetPayerIDAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetPayerIDMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetPayerIDMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetPayerIDCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" );
		}

		// Determines if this optional element is null
		internal bool HasPayerID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" );
		}


		/// <remarks/>
		internal an__35M NewPayerID()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetPayerIDAt(int index)
		{
			// Reads the PayerID child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index ) ));
		}

		internal XmlNode GetStartingPayerIDCursor()
		{
			// Cursor start: the first PayerID child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" );
		}

		internal XmlNode GetAdvancedPayerIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", curNode );
		}

		internal an__35M GetPayerIDValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetPayerID()
		{
			return GetPayerIDAt(0);
		}
		
		/// <remarks/>
		internal void RemovePayerIDAt(int index)
		{
			// Removes the PayerID child at index, counted among PayerID elements only.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index );
		}
		
		/// <remarks/>
		internal void RemovePayerID()
		{
			RemovePayerIDAt(0);
		}

		/// <remarks/>
		internal XmlNode AddPayerID(an__35M newValue)
		{
			// A null value produces no element and a null return.
			if (!newValue.IsNull())
			{
				// Appends a PayerID element with the value's text and returns it.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertPayerIDAt(an__35M newValue, int index)
		{
			// Does nothing for a null value.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplacePayerIDAt(an__35M newValue, int index)
		{
			// Replaces the text at index without an IsNull test.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString() );
		}


		#endregion

		#region ProcessorIdentificationNumber

		/// <remarks/>
		internal static int ProcessorIdentificationNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int ProcessorIdentificationNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int ProcessorIdentificationNumberCount
		{
			get
			{
				// Counts the ProcessorIdentificationNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" );
			}
		}

		/// <remarks/>
		internal an__35M ProcessorIdentificationNumber
		{
			get
			{
				// Reads the first ProcessorIdentificationNumber child.
				return GetProcessorIdentificationNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetProcessorIdentificationNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetProcessorIdentificationNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetProcessorIdentificationNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" );
		}

		// Determines if this optional element is null
		internal bool HasProcessorIdentificationNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" );
		}


		/// <remarks/>
		internal an__35M NewProcessorIdentificationNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetProcessorIdentificationNumberAt(int index)
		{
			// Reads the ProcessorIdentificationNumber child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index ) ));
		}

		internal XmlNode GetStartingProcessorIdentificationNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" );
		}

		internal XmlNode GetAdvancedProcessorIdentificationNumberCursor(XmlNode curNode)
		{
			// Moves to the next ProcessorIdentificationNumber child, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", curNode );
		}

		internal an__35M GetProcessorIdentificationNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetProcessorIdentificationNumber()
		{
			return GetProcessorIdentificationNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveProcessorIdentificationNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveProcessorIdentificationNumber()
		{
			// Removes the first ProcessorIdentificationNumber child.
			RemoveProcessorIdentificationNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddProcessorIdentificationNumber(an__35M newValue)
		{
			// Appends only when IsNull is false.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertProcessorIdentificationNumberAt(an__35M newValue, int index)
		{
			// Null values are skipped silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceProcessorIdentificationNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString() );
		}


		#endregion

		#region BINLocationNumber

		/// <remarks/>
		internal static int BINLocationNumberMinCount
		{
			// The BINLocationNumber bounds are both 1 and are not checked by Add or Insert.
			get { return 1; }
		}

		/// <remarks/>
		internal static int BINLocationNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int BINLocationNumberCount
		{
			get
			{
				// Counts the BINLocationNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" );
			}
		}

		/// <remarks/>
		internal an__35M BINLocationNumber
		{
			get
			{
				return GetBINLocationNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetBINLocationNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetBINLocationNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetBINLocationNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" );
		}

		// Determines if this optional element is null
		internal bool HasBINLocationNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" );
		}


		/// <remarks/>
		internal an__35M NewBINLocationNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetBINLocationNumberAt(int index)
		{
			// Reads the BINLocationNumber child at index and wraps its value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index ) ));
		}

		internal XmlNode GetStartingBINLocationNumberCursor()
		{
			// Returns the first BINLocationNumber child, or null when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" );
		}

		internal XmlNode GetAdvancedBINLocationNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", curNode );
		}

		internal an__35M GetBINLocationNumberValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetBINLocationNumber()
		{
			return GetBINLocationNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveBINLocationNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveBINLocationNumber()
		{
			RemoveBINLocationNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddBINLocationNumber(an__35M newValue)
		{
			// A null value is not appended.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", newValue.ToString() );
			}
			// Null means nothing was added.
			return null;
		}

		/// <remarks/>
		internal void InsertBINLocationNumberAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceBINLocationNumberAt(an__35M newValue, int index)
		{
			// Writes the text at index without an IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString() );
		}


		#endregion

		#region Commercial

		/// <remarks/>
		internal static int CommercialMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int CommercialMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int CommercialCount
		{
			get
			{
				// Counts the Commercial element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" );
			}
		}

		/// <remarks/>
		internal an__35M Commercial
		{
			get
			{
				return GetCommercialAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetCommercialMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetCommercialMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetCommercialCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" );
		}

		// Determines if this optional element is null
		internal bool HasCommercial()
		{
			// Checks for Commercial children with the same filter as CommercialCount.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" );
		}


		/// <remarks/>
		internal an__35M NewCommercial()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetCommercialAt(int index)
		{
			// Reads the Commercial child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index ) ));
		}

		internal XmlNode GetStartingCommercialCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" );
		}

		internal XmlNode GetAdvancedCommercialCursor(XmlNode curNode)
		{
			// Advances the cursor to the next Commercial child; null ends the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", curNode );
		}

		internal an__35M GetCommercialValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads the cursor node's InnerText directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetCommercial()
		{
			return GetCommercialAt(0);
		}
		
		/// <remarks/>
		internal void RemoveCommercialAt(int index)
		{
			// Removes the Commercial child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index );
		}
		
		/// <remarks/>
		internal void RemoveCommercial()
		{
			RemoveCommercialAt(0);
		}

		/// <remarks/>
		internal XmlNode AddCommercial(an__35M newValue)
		{
			// Appends only non-null values; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertCommercialAt(an__35M newValue, int index)
		{
			// Skips null values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceCommercialAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString() );
		}


		#endregion

		#region MedicalRecordIdentificationNumberEHR

		/// <remarks/>
		internal static int MedicalRecordIdentificationNumberEHRMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int MedicalRecordIdentificationNumberEHRMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int MedicalRecordIdentificationNumberEHRCount
		{
			get
			{
				// Counts the MedicalRecordIdentificationNumberEHR element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" );
			}
		}

		/// <remarks/>
		internal an__35M MedicalRecordIdentificationNumberEHR
		{
			get
			{
				// Reads the first MedicalRecordIdentificationNumberEHR child.
				return GetMedicalRecordIdentificationNumberEHRAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetMedicalRecordIdentificationNumberEHRMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetMedicalRecordIdentificationNumberEHRMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetMedicalRecordIdentificationNumberEHRCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" );
		}

		// Determines if this optional element is null
		internal bool HasMedicalRecordIdentificationNumberEHR()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" );
		}


		/// <remarks/>
		internal an__35M NewMedicalRecordIdentificationNumberEHR()
		{
			// Creates a detached an__35M without changing the DOM.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetMedicalRecordIdentificationNumberEHRAt(int index)
		{
			// Reads the MedicalRecordIdentificationNumberEHR child at index and wraps its value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index ) ));
		}

		internal XmlNode GetStartingMedicalRecordIdentificationNumberEHRCursor()
		{
			// Cursor start: the first MedicalRecordIdentificationNumberEHR child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" );
		}

		internal XmlNode GetAdvancedMedicalRecordIdentificationNumberEHRCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", curNode );
		}

		internal an__35M GetMedicalRecordIdentificationNumberEHRValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetMedicalRecordIdentificationNumberEHR()
		{
			return GetMedicalRecordIdentificationNumberEHRAt(0);
		}
		
		/// <remarks/>
		internal void RemoveMedicalRecordIdentificationNumberEHRAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index );
		}
		
		/// <remarks/>
		internal void RemoveMedicalRecordIdentificationNumberEHR()
		{
			RemoveMedicalRecordIdentificationNumberEHRAt(0);
		}

		/// <remarks/>
		internal XmlNode AddMedicalRecordIdentificationNumberEHR(an__35M newValue)
		{
			// A null value produces no element and a null return.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertMedicalRecordIdentificationNumberEHRAt(an__35M newValue, int index)
		{
			// Does nothing for a null value.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceMedicalRecordIdentificationNumberEHRAt(an__35M newValue, int index)
		{
			// Replaces the text at index without an IsNull test.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString() );
		}


		#endregion

		#region PatientAccountNumber

		/// <remarks/>
		internal static int PatientAccountNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int PatientAccountNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int PatientAccountNumberCount
		{
			get
			{
				// Counts the PatientAccountNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" );
			}
		}

		/// <remarks/>
		internal an__35M PatientAccountNumber
		{
			get
			{
				return GetPatientAccountNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetPatientAccountNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetPatientAccountNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetPatientAccountNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" );
		}

		// Determines if this optional element is null
		internal bool HasPatientAccountNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" );
		}


		/// <remarks/>
		internal an__35M NewPatientAccountNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetPatientAccountNumberAt(int index)
		{
			// Reads the PatientAccountNumber child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index ) ));
		}

		internal XmlNode GetStartingPatientAccountNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" );
		}

		internal XmlNode GetAdvancedPatientAccountNumberCursor(XmlNode curNode)
		{
			// Moves to the next PatientAccountNumber child, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", curNode );
		}

		internal an__35M GetPatientAccountNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetPatientAccountNumber()
		{
			return GetPatientAccountNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemovePatientAccountNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index );
		}
		
		/// <remarks/>
		internal void RemovePatientAccountNumber()
		{
			// Removes the first PatientAccountNumber child.
			RemovePatientAccountNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddPatientAccountNumber(an__35M newValue)
		{
			// Appends only when IsNull is false; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertPatientAccountNumberAt(an__35M newValue, int index)
		{
			// Null values are skipped silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplacePatientAccountNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString() );
		}


		#endregion

		#region DEANumber

		/// <remarks/>
		internal static int DEANumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int DEANumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int DEANumberCount
		{
			get
			{
				// Counts the DEANumber element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" );
			}
		}

		/// <remarks/>
		internal an__35M DEANumber
		{
			get
			{
				return GetDEANumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetDEANumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetDEANumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetDEANumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" );
		}

		// Determines if this optional element is null
		internal bool HasDEANumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" );
		}


		/// <remarks/>
		internal an__35M NewDEANumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetDEANumberAt(int index)
		{
			// Reads the DEANumber child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index ) ));
		}

		internal XmlNode GetStartingDEANumberCursor()
		{
			// Returns the first DEANumber child, or null when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" );
		}

		internal XmlNode GetAdvancedDEANumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", curNode );
		}

		internal an__35M GetDEANumberValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetDEANumber()
		{
			return GetDEANumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveDEANumberAt(int index)
		{
			// Removes the DEANumber child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index );
		}
		
		/// <remarks/>
		internal void RemoveDEANumber()
		{
			RemoveDEANumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddDEANumber(an__35M newValue)
		{
			// A null value is not appended.
			if (!newValue.IsNull())
			{
				// Appends a DEANumber element and returns the new node.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertDEANumberAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceDEANumberAt(an__35M newValue, int index)
		{
			// Writes the text at index without an IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString() );
		}


		#endregion

		#region HIN

		/// <remarks/>
		internal static int HINMinCount
		{
			// The HIN bounds are both the constant 1.
			get { return 1; }
		}

		/// <remarks/>
		internal static int HINMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int HINCount
		{
			get
			{
				// Counts the HIN element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" );
			}
		}

		/// <remarks/>
		internal an__35M HIN
		{
			get
			{
				// Reads the first HIN child.
				return GetHINAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetHINMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetHINMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetHINCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" );
		}

		// Determines if this optional element is null
		internal bool HasHIN()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN" );
		}


		/// <remarks/>
		internal an__35M NewHIN()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetHINAt(int index)
		{
			// Reads the HIN child at index and wraps its value in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index ) ));
		}

		internal XmlNode GetStartingHINCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN" );
		}

		internal XmlNode GetAdvancedHINCursor(XmlNode curNode)
		{
			// Advances the cursor to the next HIN child; null ends the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", curNode );
		}

		internal an__35M GetHINValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads the cursor node's InnerText directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetHIN()
		{
			return GetHINAt(0);
		}
		
		/// <remarks/>
		internal void RemoveHINAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index );
		}
		
		/// <remarks/>
		internal void RemoveHIN()
		{
			RemoveHINAt(0);
		}

		/// <remarks/>
		internal XmlNode AddHIN(an__35M newValue)
		{
			// Appends only non-null values; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertHINAt(an__35M newValue, int index)
		{
			// Skips null values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceHINAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString() );
		}


		#endregion

		#region IndividualPolicyNumber

		/// <remarks/>
		internal static int IndividualPolicyNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int IndividualPolicyNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int IndividualPolicyNumberCount
		{
			get
			{
				// Counts the IndividualPolicyNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" );
			}
		}

		/// <remarks/>
		internal an__35M IndividualPolicyNumber
		{
			get
			{
				return GetIndividualPolicyNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetIndividualPolicyNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetIndividualPolicyNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetIndividualPolicyNumberCount()
		{
			// Returns the same value as IndividualPolicyNumberCount.
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" );
		}

		// Determines if this optional element is null
		internal bool HasIndividualPolicyNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" );
		}


		/// <remarks/>
		internal an__35M NewIndividualPolicyNumber()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetIndividualPolicyNumberAt(int index)
		{
			// Reads the IndividualPolicyNumber child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index ) ));
		}

		internal XmlNode GetStartingIndividualPolicyNumberCursor()
		{
			// Cursor start: the first IndividualPolicyNumber child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" );
		}

		internal XmlNode GetAdvancedIndividualPolicyNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", curNode );
		}

		internal an__35M GetIndividualPolicyNumberValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetIndividualPolicyNumber()
		{
			return GetIndividualPolicyNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemoveIndividualPolicyNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index );
		}
		
		/// <remarks/>
		internal void RemoveIndividualPolicyNumber()
		{
			RemoveIndividualPolicyNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddIndividualPolicyNumber(an__35M newValue)
		{
			// A null value produces no element and a null return.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertIndividualPolicyNumberAt(an__35M newValue, int index)
		{
			// Does nothing for a null value.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceIndividualPolicyNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index without an IsNull test.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString() );
		}


		#endregion

		#region SecondaryCoverage

		/// <remarks/>
		internal static int SecondaryCoverageMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int SecondaryCoverageMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int SecondaryCoverageCount
		{
			get
			{
				// Counts the SecondaryCoverage element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" );
			}
		}

		/// <remarks/>
		internal an__35M SecondaryCoverage
		{
			get
			{
				return GetSecondaryCoverageAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetSecondaryCoverageMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetSecondaryCoverageMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetSecondaryCoverageCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" );
		}

		// Determines if this optional element is null
		internal bool HasSecondaryCoverage()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" );
		}


		/// <remarks/>
		internal an__35M NewSecondaryCoverage()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetSecondaryCoverageAt(int index)
		{
			// Reads the SecondaryCoverage child at index through GetDomChildAt and
			// GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index ) ));
		}

		internal XmlNode GetStartingSecondaryCoverageCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" );
		}

		internal XmlNode GetAdvancedSecondaryCoverageCursor(XmlNode curNode)
		{
			// Moves to the next SecondaryCoverage child, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", curNode );
		}

		internal an__35M GetSecondaryCoverageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetSecondaryCoverage()
		{
			return GetSecondaryCoverageAt(0);
		}
		
		/// <remarks/>
		internal void RemoveSecondaryCoverageAt(int index)
		{
			// Removes the SecondaryCoverage child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index );
		}
		
		/// <remarks/>
		internal void RemoveSecondaryCoverage()
		{
			// Removes the first SecondaryCoverage child.
			RemoveSecondaryCoverageAt(0);
		}

		/// <remarks/>
		internal XmlNode AddSecondaryCoverage(an__35M newValue)
		{
			// Appends only when IsNull is false.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertSecondaryCoverageAt(an__35M newValue, int index)
		{
			// Null values are skipped silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceSecondaryCoverageAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString() );
		}


		#endregion

		#region NAICCode

		/// <remarks/>
		internal static int NAICCodeMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int NAICCodeMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int NAICCodeCount
		{
			get
			{
				// Counts the NAICCode element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" );
			}
		}

		/// <remarks/>
		internal an__35M NAICCode
		{
			get
			{
				return GetNAICCodeAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetNAICCodeMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetNAICCodeMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetNAICCodeCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" );
		}

		// Determines if this optional element is null
		internal bool HasNAICCode()
		{
			// Checks for NAICCode children with the same filter as NAICCodeCount.
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" );
		}


		/// <remarks/>
		internal an__35M NewNAICCode()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetNAICCodeAt(int index)
		{
			// Reads the NAICCode child at index and wraps its value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index ) ));
		}

		internal XmlNode GetStartingNAICCodeCursor()
		{
			// Returns the first NAICCode child, or null when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" );
		}

		internal XmlNode GetAdvancedNAICCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", curNode );
		}

		internal an__35M GetNAICCodeValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetNAICCode()
		{
			return GetNAICCodeAt(0);
		}
		
		/// <remarks/>
		internal void RemoveNAICCodeAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index );
		}
		
		/// <remarks/>
		internal void RemoveNAICCode()
		{
			RemoveNAICCodeAt(0);
		}

		/// <remarks/>
		internal XmlNode AddNAICCode(an__35M newValue)
		{
			// A null value is not appended.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", newValue.ToString() );
			}
			// Null means nothing was added.
			return null;
		}

		/// <remarks/>
		internal void InsertNAICCodeAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceNAICCodeAt(an__35M newValue, int index)
		{
			// Writes the text at index without an IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString() );
		}


		#endregion

		#region PromotionNumber

		/// <remarks/>
		internal static int PromotionNumberMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int PromotionNumberMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int PromotionNumberCount
		{
			get
			{
				// Counts the PromotionNumber element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" );
			}
		}

		/// <remarks/>
		internal an__35M PromotionNumber
		{
			get
			{
				// Reads the first PromotionNumber child.
				return GetPromotionNumberAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetPromotionNumberMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetPromotionNumberMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetPromotionNumberCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" );
		}

		// Determines if this optional element is null
		internal bool HasPromotionNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" );
		}


		/// <remarks/>
		internal an__35M NewPromotionNumber()
		{
			// Creates a detached an__35M; the DOM is unchanged.
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetPromotionNumberAt(int index)
		{
			// Reads the PromotionNumber child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index ) ));
		}

		internal XmlNode GetStartingPromotionNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" );
		}

		internal XmlNode GetAdvancedPromotionNumberCursor(XmlNode curNode)
		{
			// Advances the cursor to the next PromotionNumber child; null ends the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", curNode );
		}

		internal an__35M GetPromotionNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads the cursor node's InnerText directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetPromotionNumber()
		{
			return GetPromotionNumberAt(0);
		}
		
		/// <remarks/>
		internal void RemovePromotionNumberAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index );
		}
		
		/// <remarks/>
		internal void RemovePromotionNumber()
		{
			RemovePromotionNumberAt(0);
		}

		/// <remarks/>
		internal XmlNode AddPromotionNumber(an__35M newValue)
		{
			// Appends only non-null values; otherwise it returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertPromotionNumberAt(an__35M newValue, int index)
		{
			// Skips null values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplacePromotionNumberAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString() );
		}


		#endregion

		#region SocialSecurity

		/// <remarks/>
		internal static int SocialSecurityMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int SocialSecurityMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int SocialSecurityCount
		{
			get
			{
				// Counts the SocialSecurity element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" );
			}
		}

		/// <remarks/>
		internal an__35M SocialSecurity
		{
			get
			{
				return GetSocialSecurityAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetSocialSecurityMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetSocialSecurityMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetSocialSecurityCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" );
		}

		// Determines if this optional element is null
		internal bool HasSocialSecurity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" );
		}


		/// <remarks/>
		internal an__35M NewSocialSecurity()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetSocialSecurityAt(int index)
		{
			// Reads the SocialSecurity child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index ) ));
		}

		internal XmlNode GetStartingSocialSecurityCursor()
		{
			// Cursor start: the first SocialSecurity child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" );
		}

		internal XmlNode GetAdvancedSocialSecurityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", curNode );
		}

		internal an__35M GetSocialSecurityValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetSocialSecurity()
		{
			return GetSocialSecurityAt(0);
		}
		
		/// <remarks/>
		internal void RemoveSocialSecurityAt(int index)
		{
			// Removes the SocialSecurity child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index );
		}
		
		/// <remarks/>
		internal void RemoveSocialSecurity()
		{
			RemoveSocialSecurityAt(0);
		}

		/// <remarks/>
		internal XmlNode AddSocialSecurity(an__35M newValue)
		{
			// A null value produces no element and a null return.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertSocialSecurityAt(an__35M newValue, int index)
		{
			// Does nothing for a null value.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceSocialSecurityAt(an__35M newValue, int index)
		{
			// Replaces the text at index without an IsNull test.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString() );
		}


		#endregion

		#region NPI

		/// <remarks/>
		internal static int NPIMinCount
		{
			// The NPI bounds are both 1 and are not consulted when adding.
			get { return 1; }
		}

		/// <remarks/>
		internal static int NPIMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int NPICount
		{
			get
			{
				// Counts the NPI element children in the messaging namespace.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" );
			}
		}

		/// <remarks/>
		internal an__35M NPI
		{
			get
			{
				return GetNPIAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetNPIMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetNPIMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetNPICount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" );
		}

		// Determines if this optional element is null
		internal bool HasNPI()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI" );
		}


		/// <remarks/>
		internal an__35M NewNPI()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetNPIAt(int index)
		{
			// Reads the NPI child at index and wraps its value in a new an__35M.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index ) ));
		}

		internal XmlNode GetStartingNPICursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI" );
		}

		internal XmlNode GetAdvancedNPICursor(XmlNode curNode)
		{
			// Moves to the next NPI child, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", curNode );
		}

		internal an__35M GetNPIValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Wraps the cursor node's InnerText in a new an__35M.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetNPI()
		{
			return GetNPIAt(0);
		}
		
		/// <remarks/>
		internal void RemoveNPIAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index );
		}
		
		/// <remarks/>
		internal void RemoveNPI()
		{
			RemoveNPIAt(0);
		}

		/// <remarks/>
		internal XmlNode AddNPI(an__35M newValue)
		{
			// Appends only when IsNull is false.
			if (!newValue.IsNull())
			{
				// Appends an NPI element with the value's text and returns the node.
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertNPIAt(an__35M newValue, int index)
		{
			// Null values are skipped silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceNPIAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString() );
		}


		#endregion

		#region PriorAuthorization

		/// <remarks/>
		internal static int PriorAuthorizationMinCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal static int PriorAuthorizationMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int PriorAuthorizationCount
		{
			get
			{
				// Counts the PriorAuthorization element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
			}
		}

		/// <remarks/>
		internal an__35M PriorAuthorization
		{
			get
			{
				// Reads the first PriorAuthorization child.
				return GetPriorAuthorizationAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetPriorAuthorizationMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetPriorAuthorizationMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetPriorAuthorizationCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}

		// Determines if this optional element is null
		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}


		/// <remarks/>
		internal an__35M NewPriorAuthorization()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetPriorAuthorizationAt(int index)
		{
			// Reads the PriorAuthorization child at index and wraps its DOM value.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index ) ));
		}

		internal XmlNode GetStartingPriorAuthorizationCursor()
		{
			// Returns the first PriorAuthorization child, or null when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}

		internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode );
		}

		internal an__35M GetPriorAuthorizationValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range when the cursor is null.
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}
		
		/// <remarks/>
		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index );
		}
		
		/// <remarks/>
		internal void RemovePriorAuthorization()
		{
			// Removes the first PriorAuthorization child.
			RemovePriorAuthorizationAt(0);
		}

		/// <remarks/>
		internal XmlNode AddPriorAuthorization(an__35M newValue)
		{
			// A null value is not appended.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", newValue.ToString() );
			}
			return null;
		}

		/// <remarks/>
		internal void InsertPriorAuthorizationAt(an__35M newValue, int index)
		{
			// A null value leaves the DOM unchanged.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplacePriorAuthorizationAt(an__35M newValue, int index)
		{
			// Writes the text at index without an IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString() );
		}


		#endregion

		#region MutuallyDefined

		/// <remarks/>
		internal static int MutuallyDefinedMinCount
		{
			// The MutuallyDefined bounds are both the constant 1.
			get { return 1; }
		}

		/// <remarks/>
		internal static int MutuallyDefinedMaxCount
		{
			get { return 1; }
		}

		/// <remarks/>
		internal int MutuallyDefinedCount
		{
			get
			{
				// Counts the MutuallyDefined element children.
				return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" );
			}
		}

		/// <remarks/>
		internal an__35M MutuallyDefined
		{
			get
			{
				return GetMutuallyDefinedAt(0);
			}
		}

		// Gets the minimum count of this element as defined in the schema
		internal static int GetMutuallyDefinedMinCount()
		{
			return 1;
		}

		// Gets the maximum count of this element as defined in the schema
		internal static int GetMutuallyDefinedMaxCount()
		{
			return 1;
		}

		// Gets the actual count of this element in the xml
		internal int GetMutuallyDefinedCount()
		{
			return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" );
		}

		// Determines if this optional element is null
		internal bool HasMutuallyDefined()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" );
		}


		/// <remarks/>
		internal an__35M NewMutuallyDefined()
		{
			return new an__35M();
		}

		/// <remarks/>
		internal an__35M GetMutuallyDefinedAt(int index)
		{
			// Reads the MutuallyDefined child at index through GetDomChildAt and GetDomNodeValue.
			return new an__35M(GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index ) ));
		}

		internal XmlNode GetStartingMutuallyDefinedCursor()
		{
			// Cursor start: the first MutuallyDefined child or null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" );
		}

		internal XmlNode GetAdvancedMutuallyDefinedCursor(XmlNode curNode)
		{
			// Advances the cursor to the next MutuallyDefined child; null ends the walk.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", curNode );
		}

		internal an__35M GetMutuallyDefinedValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException with the message Out of range for a null cursor.
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads InnerText from the cursor node directly.
			return new an__35M(curNode.InnerText);
		}

		/// <remarks/>
		internal an__35M GetMutuallyDefined()
		{
			return GetMutuallyDefinedAt(0);
		}
		
		/// <remarks/>
		internal void RemoveMutuallyDefinedAt(int index)
		{
			// Removes the MutuallyDefined child at index.
			RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index );
		}
		
		/// <remarks/>
		internal void RemoveMutuallyDefined()
		{
			RemoveMutuallyDefinedAt(0);
		}

		/// <remarks/>
		internal XmlNode AddMutuallyDefined(an__35M newValue)
		{
			// Appends only non-null values.
			if (!newValue.IsNull())
			{
				return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", newValue.ToString() );
			}
			// Null means newValue was null and nothing was added.
			return null;
		}

		/// <remarks/>
		internal void InsertMutuallyDefinedAt(an__35M newValue, int index)
		{
			// Skips null values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString() );
			}
		}
		
		/// <remarks/>
		internal void ReplaceMutuallyDefinedAt(an__35M newValue, int index)
		{
			// Replaces the text at index unconditionally, with no IsNull check.
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString() );
		}


		#endregion

	}

}
