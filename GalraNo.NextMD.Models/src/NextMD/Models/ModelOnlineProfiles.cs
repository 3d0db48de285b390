/*
 * Keeps an in-memory list of online profile routing nodes for the session's current practice and
 * changes it in response to presenter events: add, copy, delete, edit, user add/remove, and save.
 * The list is loaded once through the profile manager. Each editing handler changes that shared
 * list or a node's children, sets the dirty flag, and pushes the status text (and sometimes the
 * node lists) back to the presenter. Nothing reaches the manager until the save handler runs.
 * Deletes only set IsDeleted, and every lookup helper skips flagged nodes, so their names and ids
 * count as free again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;

namespace GalraNo.NextMD.Models
{
	public class ModelOnlineProfiles : DataModelBase
	{
		IPresenterOnlineProfiles m_Presenter;
		IOnlineProfileManager m_Manager;
		List<NextMDRoutingNode> m_Profiles;
		List<NextMDRoutingNode> m_BreadCrumbNodes;
		/// <summary>
		/// Set by every editing handler and cleared only after a successful save; it decides
		/// whether the status reads "There are unsaved changes" or "Ready".
		/// </summary>
		bool m_IsDirty;

		public ModelOnlineProfiles (IPresenterOnlineProfiles presenter, ref NextMDSessionGlobals session) : base (ref session)
		{
			m_Presenter = presenter;

			//subscribe to this presenter's events
			m_Presenter.OnOnlineProfileNodeAdded += m_Presenter_OnOnlineProfileNodeAdded;
			m_Presenter.OnOnlineProfileNodeCopied += m_Presenter_OnOnlineProfileNodeCopied;
			m_Presenter.OnOnlineProfileNodeDeleted += m_Presenter_OnOnlineProfileNodeDeleted;
			m_Presenter.OnOnlineProfileNodeSaved += m_Presenter_OnOnlineProfileNodeSaved;
			m_Presenter.OnProfileNodeSelected += m_Presenter_OnProfileNodeSelected;
			m_Presenter.OnOnlineProfileNodeUpdated += m_Presenter_OnOnlineProfileNodeUpdated;
			m_Presenter.OnOnlineProfileUserAdded += m_Presenter_OnOnlineProfileUserAdded;
			m_Presenter.OnOnlineProfileUserDeleted += m_Presenter_OnOnlineProfileUserDeleted;

			m_Manager = new OnlineProfileManager ((ISession)session);
			// The session must already have a CurrentPractice here. The fetched profiles are
			// wrapped in a list owned by this model, and that same list object is handed to the
			// presenter below.
			m_Profiles = new List<NextMDRoutingNode> (m_Manager.FetchOnlineProfile ((Session as NextMDSessionGlobals).CurrentPractice.Id));
			presenter.AllNodes = m_Profiles;
			m_BreadCrumbNodes = new List<NextMDRoutingNode> ();
		}

		/// <summary>
		/// Selecting a profile resets the breadcrumb to that single node. It shows all of the
		/// profile's children, including ones already flagged deleted, because ChildNodes is passed
		/// through unfiltered.
		/// </summary>
		void m_Presenter_OnProfileNodeSelected (NextMDRoutingNode profile)
		{
			m_Presenter.UsersAndGroups = profile.ChildNodes.ToArray ();
			m_Presenter.CurrentNode = profile;

			m_BreadCrumbNodes.Clear ();
			m_BreadCrumbNodes.Add (profile);
			m_Presenter.BreadCrumbNodes = m_BreadCrumbNodes.ToArray ();
		}

		void m_Presenter_OnOnlineProfileNodeSaved ()
		{
			NGWebEntity user = new NGWebEntity ();
			user.Id = Session.User.Id;
			user.Name = Session.User.Name;

			// The check is on list size, not on the dirty flag, so an unchanged non-empty list is
			// still sent. Deleted-flagged nodes go along with it for the manager to handle.
			if (m_Profiles.Count > 0) {
				if (m_Manager.Save (m_Profiles, user)) {
					m_IsDirty = false;
					m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
					m_Presenter.ShowMessage ("The changes have been saved successfully.");
				} else {
					// On failure the dirty flag stays set, so the status keeps reporting unsaved
					// changes.
					ValidationErrorsCollection validationErrors = m_Manager.GetValidationErrors ();
					m_Presenter.showErrorMessages (validationErrors);
				}
			} else {
				m_Presenter.ShowMessage ("There is no changes.");
			}
		}

		void m_Presenter_OnOnlineProfileNodeDeleted (NextMDRoutingNode[] profiles)
		{
			if (profiles.Length <= 0)
				return;

			if (!m_Presenter.ShowYesNoMessage ("Are you sure you want to mark the selected items as deleted?"))
				return;

			foreach (var item in profiles) {
				MarkNodeDeleted (item);
			}
			m_Presenter.AllNodes = m_Profiles;
			m_IsDirty = true;
			m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
		}

		void m_Presenter_OnOnlineProfileNodeCopied (NextMDRoutingNode profile)
		{
			List<NextMDRoutingNode> addNodes = CopyNode (profile);
			m_Profiles.AddRange (addNodes);
			// CopyNode returns exactly one node, so index 0 is the new copy. Its "Copy of" name is
			// not checked for duplicates, and the list is not re-sorted here.
			m_Presenter.CurrentNode = addNodes [0];
			m_Presenter.AllNodes = m_Profiles;
			m_IsDirty = true;
			m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
		}

		void m_Presenter_OnOnlineProfileNodeUpdated (NextMDRoutingNode node, string[] Ids)
		{
			if (node == null)
				return;
			m_IsDirty = true;
			node.IsDirty = true;
			m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
		}

		void m_Presenter_OnOnlineProfileNodeAdded (NextMDRoutingNode[] profiles)
		{
			if (profiles == null)
				return;

			List<NextMDRoutingNode> newNodes = new List<NextMDRoutingNode> ();
			string newName;

			foreach (var item in profiles) {
				//loop through to make sure you don't have duplicate node name and node Type
				newName = NewNodeName (item, item.Name, 0);
				item.Name = newName;

				// Names are checked only against m_Profiles, which is not extended until after the
				// loop. Two incoming nodes with the same new name therefore both pass.
				if (FindRuleByNameAndType (item) == false) {
					newNodes.Add (item);
				}
			}

			if (newNodes.Count > 0) {
				m_Profiles.AddRange (newNodes.ToArray ());
				// Sorts by Name using culture-sensitive string.Compare, then selects the first
				// newly added node.
				m_Profiles.Sort (ProfileNodeSort);
				m_Presenter.AllNodes = m_Profiles;
				m_Presenter.CurrentNode = newNodes [0];
				m_IsDirty = true;
				m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
			}
		}

		void m_Presenter_OnOnlineProfileUserDeleted (NextMDRoutingNode node, NextMDRoutingNode user)
		{
			if (node == null || user == null)
				return;
			//find the node by objectId, child nodes are guaranteed to have the specified objectId 

			NextMDRoutingNode newNode = FindChildById (node, user.NodeObjectId);
			if (newNode == null)
				return;
			// Only the first active child with the user's NodeObjectId is flagged. Other active
			// children with the same id remain.
			newNode.IsDeleted = true;
			m_IsDirty = true;
			m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
		}

		void m_Presenter_OnOnlineProfileUserAdded (NextMDRoutingNode node, NextMDRoutingNode user)
		{
			if (node == null || user == null)
				return;
			List<NextMDRoutingNode> newNodes = new List<NextMDRoutingNode> ();

			// Checks the user against the node's existing active children, not against top-level
			// profiles.
			if (FindChildById (node, user.NodeObjectId) == null) {
				newNodes.Add (user);
			}
			if (newNodes.Count > 0) {
				node.ChildNodes.AddRange (newNodes.ToArray ());
				m_IsDirty = true;
				m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
			}
		}

		/// <summary>
		/// Comparison delegate for List.Sort. A null Name sorts before any non-null Name.
		/// </summary>
		public int ProfileNodeSort (NextMDRoutingNode obj1, NextMDRoutingNode obj2)
		{
			return string.Compare (obj1.Name, obj2.Name);
		}

		/// <summary>
		/// Recursively appends an increasing counter to the original base name, not to the last
		/// attempt. It tries nodeName1, nodeName2 and so on, writing each try into node.Name, until
		/// no active top-level profile has that name.
		/// </summary>
		string NewNodeName (NextMDRoutingNode node, string nodeName, int i)
		{
			string tempName = string.Empty;
			tempName = node.Name;

			if (FindRuleByNameAndType (node)) {
				i = i + 1;
				node.Name = nodeName + i.ToString ();
				tempName = NewNodeName (node, nodeName, i);
			}
			return tempName;
		}

		/// <summary>
		/// Builds a detached clone with a fresh Guid Id and IsDirty set, so a save treats it as
		/// new. ParentId is not copied, and the clone's children start empty.
		/// </summary>
		NextMDRoutingNode CreateNewNode (NextMDRoutingNode node, string prefix)
		{
			NextMDRoutingNode newNode = new NextMDRoutingNode ();
			newNode.NxPracticeId = node.NxPracticeId;
			newNode.NodeType = node.NodeType;
			newNode.MessageCategory = node.MessageCategory;
			newNode.NodeObjectId = node.NodeObjectId;
			newNode.PracticeId = node.PracticeId;
			newNode.IsDirty = true;
			newNode.Id = Guid.NewGuid ().ToString ();
			newNode.Name = prefix + node.Name;
			newNode.Description = prefix + node.Name;
			newNode.NoReply = node.NoReply;
			newNode.ChildNodes = new List<NextMDRoutingNode> ();

			return newNode;
		}

		/// <summary>
		/// Copies one level of children, including any already flagged deleted. Each copied child
		/// gets a new Id and points its ParentId at the copied profile.
		/// </summary>
		List<NextMDRoutingNode> CopyNode (NextMDRoutingNode node)
		{
			string prefix = "Copy of ";
			List<NextMDRoutingNode> newNodes = new List<NextMDRoutingNode> ();

			NextMDRoutingNode newNode = CreateNewNode (node, prefix);

			foreach (NextMDRoutingNode item in node.ChildNodes) {
				NextMDRoutingNode childNode = CreateNewNode (item, string.Empty);
				childNode.ParentId = newNode.Id;
				newNode.ChildNodes.Add (childNode);
			}

			newNodes.Add (newNode);
			return newNodes;
		}

		/// <summary>
		/// Acts only if the node's Id matches an active top-level profile. Otherwise neither it nor
		/// its children are flagged.
		/// </summary>
		void MarkNodeDeleted (NextMDRoutingNode node)
		{
			NextMDRoutingNode parent = FindRuleById (node.Id);

			if (parent == null)
				return;
			parent.IsDeleted = true;

			if (node.ChildNodes != null && node.ChildNodes.Count > 0) {
				foreach (NextMDRoutingNode child in node.ChildNodes) {
					// Children are looked up among the passed node's own active children by
					// NodeObjectId. Once a child is flagged it is skipped by later lookups.
					NextMDRoutingNode newNode = FindChildById (node, child.NodeObjectId);
					if (newNode != null)
						newNode.IsDeleted = true;
				}
			}
		}

		bool FindRuleByNameAndType (NextMDRoutingNode node)
		{
			if (node == null)
				return false;
			NextMDRoutingNode item = null;
			// Matches on Name alone, using culture-sensitive CompareTo, and only among active
			// top-level profiles.
			item = m_Profiles.Find (r => r.Name.CompareTo (node.Name) == 0 && r.IsDeleted == false);

			if (item == null) {
				return false;
			} else {
				return true;
			}
		}

		NextMDRoutingNode FindRuleById (string Id)
		{
			return m_Profiles.Find (r => r.Id == Id && r.IsDeleted == false);
		}

		NextMDRoutingNode FindChildById (NextMDRoutingNode parent, string objectId)
		{
			return parent.ChildNodes.Find (r => r.NodeObjectId == objectId && r.IsDeleted == false);
		}

		NextMDRoutingNode FindUserOrGroup (string nodeObjectId, NextMDRoutingNode parentNode, string nxPracticeId)
		{			
			// A stricter form of FindChildById. The child must also record this parent's Id and
			// the given practice id.
			return parentNode.ChildNodes.Find (r => r.NodeObjectId == nodeObjectId && r.ParentId == parentNode.Id && r.NxPracticeId == nxPracticeId && r.IsDeleted == false);
		}

		public NextMDRoutingNode[] FindRulesByParent (string parentId)
		{
			// Searches only the top-level list, not nested ChildNodes.
			return m_Profiles.FindAll (r => r.ParentId == parentId && r.IsDeleted == false).ToArray ();
		}
	}
}
