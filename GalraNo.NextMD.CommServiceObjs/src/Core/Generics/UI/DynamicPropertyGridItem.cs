using System;
using System.ComponentModel;
using GalraNo.Core.Generics;

namespace GalraNo.Core.Generics.UI
{
	 /// <summary>
	/// This descendant class adds a reference to an internal member of type PropertyGridInterface
	/// class that can be used to stuff a data item that can be passed even through remoting channels
	/// to a PropertyGrid registered on the client side.  This allows you to serialize
	/// a collection object on the server and deserialize it on the client side and update it on the client
	/// without having a copy of the server side data assembly designed specifically for the transferred type.
	/// </summary>
	public class DynamicPropertyGridItem : DynamicPropertyItem, ICloneable{

		#region member_data
		/// <summary>
		/// Built empty at construction; it is filled only by the copy constructor or by
		/// InitPropertyGridInterface.
		/// </summary>
		protected PropertyGridInterfaceClass m_CustomClass = new PropertyGridInterfaceClass();	//Interface to grid to Populate
		#endregion

		#region construction
		public DynamicPropertyGridItem()
		{
		}

		/// <summary>
		/// Copy construction constructor taking a GridCollection as source argument casts to PropertyCollection 
		/// and copies KVP's
		/// </summary>
		/// <param name="source"></param>
		public DynamicPropertyGridItem(DynamicPropertyGridItem source) :base (source)
		{
			// The base copy runs first, so the items this enumerates are already present when the
			// grid interface is rebuilt.
			m_CustomClass = ConvertPropertyCollectionToCustomClass();
		}
		#endregion

		/// <summary>
		/// Converts a general type containing a list of KeyValue pairs into a type that is acceptable to
		///  a PropertyGrid control and exposes the Custom Class descriptors for the grid as well.
		/// The reason for this abstraction is to support passing a single object to the client side that
		/// the client side can use to display a grid from.  This object is designed to succeed marshalling
		/// where such an object as this that can be generically marshalled with its class descriptors without
		/// requiring the associated data assembly of the remote service.
		/// </summary>
		/// <returns></returns>
		protected PropertyGridInterfaceClass ConvertPropertyCollectionToCustomClass()
		{
			PropertyGridInterfaceClass CustomClass;
			try{
				CustomClass = new PropertyGridInterfaceClass();
				// Only ParameterInfo and PropertyDescriptor items reach the grid; any other item
				// type is skipped silently.
				foreach(Object obj in this)
				{
					if (obj is ParameterInfo) 
					{
						CustomClass.AddProperty((ParameterInfo)obj, false, false);
					}
					else if ( obj is PropertyDescriptor)
					{
						CustomClass.AddProperty( (PropertyDescriptor)obj );
					}
				}
			}
			catch(Exception e)
			{
				ExceptionHandling.ExceptionHandler.HandleException(e);
				// On failure this returns null, and callers store it, so PropertyGridInterface can
				// then be null.
				return null;
			}
			return CustomClass;
		}//proc

		/// <summary>
		/// Convenience utility provided for HTTP channel implementors who are considering subscribing to the practice of
		/// instantiating all client side services at application initialization - in these cases it might be useful to be
		/// able to fill the internal property grid interface object, with a deferred flag along with a later call to initialize
		/// it at the time you want to first reference it without forcing the service to always marshal previously referenced
		/// cached collection objects with serialization the same way.
		/// </summary>
		public void InitPropertyGridInterface()
		{
			// Call this again after adding or removing items; otherwise the grid interface still
			// reflects the earlier contents.
			m_CustomClass = ConvertPropertyCollectionToCustomClass();
		}


		#region properties

		/// <summary>
		/// The API that exposes the property grid interface object
		/// </summary>
		public virtual PropertyGridInterfaceClass PropertyGridInterface
		{
			get
			{
				return m_CustomClass;
			}
		}
		#endregion

		#region ICloneable Members

		public override object Clone()
		{
			// Goes through the copy constructor, so the clone gets a rebuilt grid interface rather
			// than a shared one.
			DynamicPropertyGridItem copy = new DynamicPropertyGridItem(this);
			return copy;
		}

		#endregion
	} // class
}//ns
