using System;
using System.Collections;

using dravonix = Dravonix.Symphonia3;
using Dravonix.Symphonia3;

using SymDefn = Dravonix.Symphonia3.Definition;
using MetaElems = Dravonix.Symphonia3.MetaElements;



//===================================================================
// <PUBLISH name="MessageComponent" kind="class">
//
// Static message component base class.
//
// Every static message component wraps a message element and
// forwards its operations to it. Child components are supplied
// by derived classes through the abstract indexer.
//
// </PUBLISH>
//===================================================================

namespace Dravonix.Symphonia3.Static
{
	/// <summary>
	/// Base for the static view: every member forwards to the wrapped element, and only the child
	/// indexer is left to derived classes. Equality and hashing both follow the wrapped element, so
	/// two wrappers around equal elements act as one key in hashed collections.
	/// </summary>
	public abstract class MessageComponent : IMessageComponent
	{
		//=================================================================
		// <FIELD name="elem">
		//
		// "elem" refers to the message element that this static view
		// element uses to implement its operations. All methods are
		// implemented by calling the corresponding methods on this
		// element.
		//
		// </FIELD>
		//=================================================================
		protected readonly dravonix.IMessageElement	elem;

		//=================================================================
		// <FIELD name="rootMessage">
		//
		// The rootMessage field refers to the top level message of the
		// static message component hierachy. It is never null: the root
		// message component refers to itself.
		//
		// </FIELD>
		//=================================================================
		protected readonly MessageComponent	rootMessage;

		//=================================================================
		// <CONSTRUCTOR name="MessageComponent">
		//
		// This constructor accepts the message element that the component
		// being created will call to implement its methods, and the root
		// message of the hierachy. When this message component is the
		// message itself (the element has no parent) the root message
		// parameter must be null.
		//
		// </CONSTRUCTOR>
		//=================================================================
		protected MessageComponent (IMessageElement element, Message rootMessage)
		{
			// A null element is rejected here because every later member dereferences elem without
			// checking it.
			if (element == null)
				throw new ArgumentNullException ("element", "element is null");

			this.elem = element;

			// A supplied root is taken as given and is not checked against the element's
			// hierarchy.
			if (rootMessage != null)
				this.rootMessage = rootMessage;
			else
			{
				// Only an element with no parent may become its own root. Any other element
				// without a root could not resolve GetParent, so it is rejected at construction.
				if (element.Parent != null)
					throw new ArgumentNullException ("rootMessage",
						"The root message component was null and we are not the message");

				// The top-level message refers to itself, which keeps rootMessage non-null for
				// every component.
				this.rootMessage = this;
			}
		}

		//=================================================================
		// <PROPERTY name="Name">
		//
		// This property returns the name of this message component.
		//
		// </PROPERTY>
		//=================================================================
		public string Name
		{
			get
			{
				return elem.Name;
			}
		}

		//=================================================================
		// <METHOD name="GetEncodedValue">
		//
		// This method returns the current value of the message component
		// in its encoded form.
		//
		// </METHOD>
		//=================================================================
		public string GetEncodedValue()
		{
			return elem.GetEncodedValue();
		}

		//=================================================================
		// <METHOD name="SetEncodedValue">
		//
		// This method instructs the component to set its value to the supplied
		// encoded value and returns the result reported by the underlying
		// message element.
		//
		// </METHOD>
		//=================================================================
		public virtual string SetEncodedValue(string encodedValue)
		{
			// Virtual so that derived components can act around the set. The returned string is
			// whatever the element reports, passed through unchanged.
			return elem.SetEncodedValue(encodedValue);
		}

		//=================================================================
		// <METHOD name="GetSeparatorValue">
		//
		// This method returns the value of the separator of the specified
		// separator type associated with this component.
		//
		// </METHOD>
		//=================================================================
		public string GetSeparatorValue(SeparatorType separator)
		{
			// The cast converts between the two SeparatorType enums by numeric value, so both
			// enums must keep the same member values.
			return elem.GetSeparatorValue((dravonix.SeparatorType) separator);
		}

		//=================================================================
		// <METHOD name="SetSeparatorValue">
		//
		// This method sets the value of the separator of the specified
		// separator type associated with this component.
		//
		// </METHOD>
		//=================================================================
		public void SetSeparatorValue(SeparatorType separator, string value)
		{
			// The same enum conversion by numeric value applies as in GetSeparatorValue.
			elem.SetSeparatorValue((dravonix.SeparatorType) separator, value);
		}

		//=================================================================
		// <METHOD name="Path">
		//
		// This property returns the path of this component as reported
		// by the underlying message element.
		//
		// </METHOD>
		//=================================================================
		public string Path
		{
			get
			{
				return elem.Path;
			}
		}

		//=================================================================
		// <METHOD name="GetParent">
		//
		// This method returns the message component that owns this
		// message component, or null if this is the root message. The
		// parent is looked up from the root message using the path of
		// the parent message element.
		//
		// </METHOD>
		//=================================================================
		public IMessageComponent GetParent()
		{
			// Only the root element has no parent, so null is returned only for the top-level
			// message.
			dravonix.IMessageElement parent = elem.Parent;
			if (parent == null)
				return null;

			if (parent.Parent == null)
				return rootMessage;

			string parentPath = parent.Path;
			// The parent wrapper is found again by path from the root instead of being stored.
			// Each call builds a fresh lookup, and the result compares equal to other wrappers of
			// the same element.
			return rootMessage.GetElementAt (parentPath);
		}

		//=================================================================
		// <PROPERTY name="MetaData">
		//
		// This property returns the meta data for this message component.
		//
		// </PROPERTY>
		//=================================================================
		public IMetaData MetaData
		{
			get
			{
				return elem.MetaData;
			}
		}

		//=================================================================
		// <METHOD name="GetUserData">
		//
		// This method will search the user data associated with this
		// component for an entry with the supplied key.
		//
		// </METHOD>
		//=================================================================
		public string GetUserData
			(string key)
		{
			return elem.GetUserData (key);
		}

		//=================================================================
		// <PROPERTY name="Count">
		//
		// Returns the number of child elements of this component.
		//
		// </PROPERTY>
		//=================================================================
		public int Count
		{
			get
			{
				return elem.Count;
			}
		}

		//=================================================================
		// <METHOD name="Equals">
		//
		// Two message components are equal when they wrap equal
		// message elements.
		//
		// </METHOD>
		//=================================================================
		public override bool Equals (object obj)
		{
			// Any object that is not a MessageComponent, including null, is never equal.
			if (!(obj is MessageComponent))
				return false;

			MessageComponent mc = (MessageComponent)obj;
			return elem.Equals (mc.elem);
		}

		//=================================================================
		// <METHOD name="GetHashCode">
		//
		// Returns the hash code of the underlying message element.
		//
		// </METHOD>
		//=================================================================
		public override int GetHashCode()
		{
			return elem.GetHashCode();
		}

		//=================================================================
		// <METHOD name="Equals">
		//
		// Two message components are equal when they wrap equal
		// message elements, so two handles to the same message
		// component are recognised as such.
		//
		// </METHOD>
		//=================================================================
		public bool Equals(IMessageComponent messageComponent)
		{
			// A component of another IMessageComponent implementation is never equal, even when it
			// wraps the same data.
			if(!(messageComponent is MessageComponent))
				return false;

			MessageComponent mc = (MessageComponent) messageComponent;
			return elem.Equals (mc.elem);
		}

		//=================================================================
		// <METHOD name="GetElementAt">
		//
		// This method returns the component at the supplied path,
		// relative to this component. Elements are separated by '.'
		// or '/'. A child may be addressed by its index with an integer
		// in square brackets, either at the start of the path or
		// directly after an element name.
		//
		// </METHOD>
		//=================================================================
		public IMessageComponent GetElementAt(string path)
		{
			// Null and empty paths are rejected up front, so the recursion below never receives an
			// empty remainder.
			if (path == null)
				throw new ArgumentNullException ("path", "path is null");

			if (path.Length == 0)
				throw new ArgumentException ("path is empty", "path");

			// An index in square brackets stays with the rest of the path

			int currentPathIndex = path.IndexOfAny (new char[] { '.', '/', '[' });

			// A name comes before the first separator. For "A.B[2]/C" the name is "A" and the
			// remainder "B[2]/C" goes to child A.
			if (currentPathIndex > 0)
			{
				// A trailing separator would leave an empty child path, so it is rejected before
				// the recursion.
				if (path.Length - 1 == currentPathIndex)
					throw new ArgumentException (
						"path cannot end with a separator character (,/[): " + path,
						"path");

				// '.' and '/' are dropped, but '[' is kept so that the child treats "[n]..." as an
				// index into its own children. For "A[3]" the child path is "[3]".
				string childPath = path[currentPathIndex] != '[' ?
					path.Substring (currentPathIndex + 1) : path.Substring (currentPathIndex);
				string elementName = path.Substring (0, currentPathIndex);

				IMessageComponent childElement = GetChildElementByName (elementName);

				// recursive call to find the right element
				return childElement.GetElementAt (childPath);
			}
			else if (currentPathIndex == 0)
			{
				// A leading '[' is an index. A leading '.' or '/' is an error.
				if (path[0] == '[')
				{
					// The search for ']' starts at position 1, so "[]" gives an empty index string
					// and fails as a format error.
					int rightBracketIndex = path.IndexOf (']', 1);
					if (rightBracketIndex > 0)
					{
						string indexStr = path.Substring (1, rightBracketIndex - 1);
						int index;
						
						try
						{
							// The index may be negative or out of range here; bounds are left to
							// the derived indexer.
							index = Convert.ToInt32 (indexStr);
						}
						catch (FormatException fe)
						{
							throw new ArgumentException ("Specified index " +
								indexStr + " is not a valid integer", "path",
								fe as Exception);
						}
						catch (OverflowException fe)
						{
							throw new ArgumentException ("Specified index " +
								indexStr + " is not a valid integer", "path",
								fe as Exception);
						}

						// The element is fetched before the rest is checked, so a bad tail such as
						// "[2]x" is reported only after the index has resolved.
						IMessageComponent childElement = this[index];
						if (path.Length - 1 == rightBracketIndex)
							return childElement;

						// After "]" only '.' or '/' may follow, so "[1][2]" is rejected.
						if (path[rightBracketIndex + 1] == '.' || path[rightBracketIndex + 1] == '/')
						{
							// The remainder must hold at least one character after the separator.
							// "[1]." is rejected.
							if (path.Length > rightBracketIndex + 2)
							{
								string childPath = path.Substring (rightBracketIndex + 2);
								return childElement.GetElementAt (childPath);
							}
							else
							{
								throw new ArgumentException (
									"path cannot end with a separator character (./[): " + path,
									"path");
							}
						}
						else
						{
							throw new ArgumentException (
								"path must have an element separator (, or /) after a closing square bracket: " + path,
								"path");
						}
					}
					else
					{
						throw new ArgumentException ("path is missing closing square bracket: " + path, "path");
					}
				}
				else
				{
					throw new ArgumentException (
						"path cannot begin with an element separator (, or /): " + path,
						"path");
				}
			}
			else
			{
				// With no separator the whole path is one child name.
				return GetChildElementByName (path);
			}
		}

		//=================================================================
		// <METHOD name="GetChildElementByName">
		//
		// Finds the child element with the supplied name and returns the
		// component at its element index. Virtual so that derived
		// classes can resolve names in their own way.
		//
		// </METHOD>
		//=================================================================
		protected virtual IMessageComponent GetChildElementByName (string name)
		{
			// The name is resolved by the wrapped element, and its ElementIndex then selects the
			// wrapper from this component's indexer. The two must therefore agree on child order.
			dravonix.IMessageElement messageElement = elem.GetElementAt (name);
			// A name the element cannot resolve is handled by elem.GetElementAt; nothing here
			// checks its result.
			return this[messageElement.ElementIndex];
		}

		//=================================================================
		// <METHOD name="Dispose">
		//
		// Disposes the underlying message element.
		//
		// </METHOD>
		//=================================================================
		public void Dispose ()
		{
			Dispose (true);
		}

		//=================================================================
		// <METHOD name="Dispose">
		//
		// Disposes the underlying message element and, when called
		// from Dispose(), suppresses finalization.
		//
		// </METHOD>
		//=================================================================
		private void Dispose (bool disposing)
		{
			// There is no finalizer in this class, so Dispose(false) is never reached from here
			// and SuppressFinalize runs on every Dispose call.
			elem.Dispose();
			if (disposing)
				GC.SuppressFinalize (this);
		}




		//============================================================
		// <PROPERTY name="FieldValue">
		//
		// Returns the value of the underlying message element.
		// 
		// </PROPERTY>
		//============================================================
		public string FieldValue
		{
			get
			{
				return elem.Value;
			}
		}

		//=================================================================
		// <CLASSDECL name="MessageComponentEnumerator">
		//
		// This class provides the implementation of the enumeration
		// facility. It simply returns the message component at an index
		// in the component's child collection.
		//
		// </CLASSDECL>
		//=================================================================

		private class MessageComponentEnumerator : IEnumerator
		{
			MessageComponent component;
			int index;

			internal MessageComponentEnumerator(MessageComponent component)
			{
				this.component = component;
				// Starts before the first child, so Current throws until MoveNext has been called.
				index = -1;
			}

			//=================================================================
			// <METHOD name="Reset">
			//
			// Required to implement the IEnumerator interface. This resets
			// the iterator to its start position.
			//
			// </METHOD>
			//=================================================================
			public void Reset()
			{
				index = -1;
			}

			//=================================================================
			// <PROPERTY name="Current">
			//
			// Required to implement the IEnumerator interface. Returns the
			// current item within the collection.
			//
			// </PROPERTY>
			//=================================================================
			public object Current
			{
				get
				{
					if (index < 0)
						throw new InvalidOperationException(
							"Enumerator is before the first element - call MoveNext()");
					// Count is read again on each access, so the range follows the element's
					// current child count.
					if (index >= component.Count)
						throw new InvalidOperationException(
							"Enumerator is after the last element - call Reset()");
					return component[index];
				}
			}

			//=================================================================
			// <METHOD name="MoveNext">
			//
			// Required to implement the IEnumerator interface. Returns true
			// if it has moved to the next object or false if it is the last
			// element in the collection.
			//
			// </METHOD>
			//=================================================================
			public bool MoveNext()
			{
				// The index keeps growing past Count on repeated calls, and Current then keeps
				// reporting "after the last element".
				return (++index < component.Count);
			}

		}

		//=================================================================
		// <METHOD name="GetEnumerator">
		//
		// Required to implement the IEnumerable interface.
		// Returns a custom enumerator designed to iterate over the collection.
		//
		// </METHOD>
		//=================================================================
		public IEnumerator GetEnumerator()
		{
			return new MessageComponentEnumerator(this);
		}

		/// <summary>
		/// Derived classes supply the wrapper for child position index. GetElementAt,
		/// GetChildElementByName and the enumerator all rely on it.
		/// </summary>
		public abstract IMessageComponent this[int index]
		{
			get;
		}
	}







	//=====================================================================
	// <PUBLISH name="PrimitiveMessageComponent">
	//
	// This class is the base class for message components that cannot
	// have child elements. The indexer always throws an exception,
	// because a primitive message component has no children.
	//
	// </PUBLISH>
	//=====================================================================
	public abstract class PrimitiveMessageComponent : MessageComponent
	{
		//===================================================================
		// <CONSTRUCTOR name="PrimitiveMessageComponent">
		//
		// This constructor accepts the message element that the component
		// wraps and the root message of the message component hierachy.
		//
		// </CONSTRUCTOR>
		//===================================================================
		protected PrimitiveMessageComponent(IMessageElement element, Message rootMessage)
			: base (element, rootMessage)
		{
		}

		/// <summary>
		/// GetElementAt paths that reach a primitive with an index or name end here with an
		/// exception, because name lookup also goes through this indexer.
		/// </summary>
		public override IMessageComponent this[int index]
		{
			get
			{
				throw new InvalidOperationException (
					"Cannot retrieve child elements from a primitive message component");
			}
		}

		//===================================================================
		// <METHOD name="ToString">
		//
		// Returns the current VALUE of this Field.
		//
		// </METHOD>
		//==================================================================
		public override string ToString ()
		{
			// Returns the raw value rather than the encoded form.
			return elem.Value;
		}
	}
}
