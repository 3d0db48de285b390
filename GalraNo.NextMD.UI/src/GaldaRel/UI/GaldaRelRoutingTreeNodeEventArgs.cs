/*
 * Event data that carries one or more GaldaRelRoutingTreeNode values inside a GaldaRelRoutingTree
 * and exposes that tree through Items.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;

using GalraNo.GaldaRel.Communications;

namespace GalraNo.GaldaRel.UI
{
	[ImmutableObject( true )]
	class GaldaRelRoutingTreeNodeEventArgs : EventArgs
	{
		#region Fields
		private GaldaRelRoutingTree m_Items;
		#endregion

		/// <summary>
		/// Both constructors build a new tree for each instance and add the given node or nodes to
		/// it.
		/// </summary>
		public GaldaRelRoutingTreeNodeEventArgs( GaldaRelRoutingTreeNode item )
		{
			m_Items = new GaldaRelRoutingTree();
			m_Items.Add( item );
		}

		public GaldaRelRoutingTreeNodeEventArgs( IEnumerable<GaldaRelRoutingTreeNode> items )
		{
			m_Items = new GaldaRelRoutingTree();
			m_Items.AddRange( items );
		}

		#region Properties
		public GaldaRelRoutingTree Items
		{
			get { return m_Items; }
		}
		#endregion
	}
}
