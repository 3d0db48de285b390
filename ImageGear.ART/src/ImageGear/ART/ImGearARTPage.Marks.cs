using System;
using System.Collections;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.Display;
namespace ImageGear.ART {
	/// <summary>
	/// A page keeps each mark entry in two places: its group in m_groups, and the drawing order in
	/// m_order. Adding goes through _addMark, which updates both.
	/// </summary>
	[Serializable]
	public class ImGearARTPage: ImGearAnnotationPage, IImGearARTMarkIDEnumerable, System.Collections.IEnumerable	{
		private ImGearARTGroupArray m_groups;
		private int m_startId;

		/// <summary>
		/// Replaces the group list and the drawing order with new empty ones. It does not touch
		/// m_startId, so IDs handed out later keep counting from where they stopped.
		/// </summary>
		internal void Reset() {
			// resets
			m_groups = new ImGearARTGroupArray(this);
			m_order = new ArtRendering.MarkEntryList();
		}
		/// <summary> 
		/// This method applies all marks in the page being Encryption type in the original image
		/// </summary>
		/// <param name="image">Where apply encryption to</param>
		public void ApplyToImage(ImGearPage image)  {
			if (image == null) {
				return;
			}
			// apply encryption of each mark to the image pixels
			ArrayList arrEncrypted = new ArrayList();

			// Marks are visited in group order, not drawing order, so when encryption areas
			// overlap, the group order decides which mark wins.
			ImGearARTPageEnumerator i2 = GetEnumerator();

			while (i2.MoveNext())
			{
				ImGearARTMark mark = i2.Current;
				// A mark reporting ENCRYPTION is cast with "as", so a mark of another class that
				// reports this type would make enc null and throw on the Bounds access below.
				if (mark.Type == ImGearARTMarkType.ENCRYPTION)
				{
					ImGearARTEncryption enc = mark as ImGearARTEncryption;
					// check if a matching encryption already applied. It means
					// one of already applied encryptions covers the mark area.
					// To avoid dublicated results we skip that 
					bool bCoveredByArea = false;
					// Any overlap at all with an area already encrypted skips the whole mark, not
					// just the overlapping part. For example, if A covers x 0..100 and B covers x
					// 90..300, only A is encrypted.
					foreach (ImGearARTEncryption ae in arrEncrypted) {
						if (ae.Bounds.Intersect(enc.Bounds)) {
							bCoveredByArea = true;
							break;
						}
					}
					if (!bCoveredByArea) {
						enc.Encrypt(image);
						arrEncrypted.Add(enc);
					}
				}
			}
		}



		#region Methods for working with marks
		public ImGearARTPage() {
			Reset();
		}
		/// <summary>
		/// Adds new mark to the page 
		/// </summary>
		/// <param name="mark">Mark being added</param>
		/// <param name="groupName">Name of the group to which the mark will belong. 
		/// If group is null the mark is added to the first group.
		/// </param>
		public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type, string groupName) {
			if (groupName == null) 
				return AddMark(mark, type);

			// The page stores a clone, so changes made later to the caller's object do not reach
			// the stored mark. Reference lookups by mark must use MarkGet to obtain the stored
			// instance.
			int newId = GetFreeMarkId();
			ArtRendering.MarkEntry anno = new ArtRendering.MarkEntry((ImGearARTMark)mark.Clone(), type, newId);
			return _addMark(anno, groupName);
		}
		/// <summary>
		/// Adds new mark to the page 
		/// </summary>
		/// <param name="mark">Mark being added</param>
		/// <param name="groupIndex">Index of the group to which the mark will belong.</param>
		public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type, int groupIndex) {
			// With no groups, a group named "[Untitled]" is created so that index 0 exists. A
			// nonzero groupIndex on an empty page still fails in the indexer.
			if (m_groups.Count == 0) { // no group -- add
				m_groups.Add(new ImGearARTGroup("[Untitled]", null));
			}

			int newId = GetFreeMarkId();
			ArtRendering.MarkEntry anno = new ArtRendering.MarkEntry((ImGearARTMark)mark.Clone(), type, newId);
			return _addMark(anno, groupIndex);
		}
		/// <summary>
		/// Adds new mark to the page 
		/// </summary>
		/// <param name="mark">Mark being added</param>
		public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type) {
			// A null group name lands here, so the mark goes to group 0 and not to a group looked
			// up by name.
			return AddMark(mark, type, 0);
		}
		#endregion Methods for working with marks



		#region Methods for hit testing and drawing
		/// <summary>
		/// Determines whether a specific point lie within the region of mark with highest z-order
		/// </summary>
		/// <param name="devicePoint">A ImGearPoint containing a logical position in a view or control</param>
		/// <param name="pageView">ImGearPageDisplay to hit test on</param>
		/// <param name="pageDisplay">Current page displayed</param>
		/// <param name="graphics">Graphics context</param>
		/// <param name="offsetLeft">Left offset of region being draw</param>
		/// <param name="offsetTop">Top offset of region being draw</param>
		/// <returns>ID of the mark whose region contains the specified point</returns>
		public int HitTest(
				ImGearPoint devicePoint, 
				IImGearScrollableView pageView, 
				ImGearPageDisplay pageDisplay, 
				Graphics graphics, 
				int offsetLeft, 
				int offsetTop) {

			IGGraphics gr = new IGGraphics(graphics, pageView);			
			return HitTest(devicePoint, pageView, pageDisplay, gr, offsetLeft, offsetTop);
		}
		/// <summary>
		/// Determines whether a specific point lie within the region of mark with highest z-order
		/// </summary>
		/// <param name="devicePoint">A ImGearPoint containing a logical position in a view or control</param>
		/// <param name="pageView">Interface to ImGearVecNavigator or ImGearPageDisplay object</param>
		/// <param name="pageDisplay">Current page displayed</param>
		/// <param name="gr">Graphics wrapper object</param>
		/// <param name="offsetLeft">Left offset of region being draw</param>
		/// <param name="offsetTop">Top offset of region being draw</param>
		/// <returns>ID of the mark whose region contains the specified point </returns>
		[Obsolete("Use HitTest(ImGearPoint, IImGearScrollableView, ImGearPageDisplay, Graphics, int, int) overload instead.")]
		public int HitTest(
				ImGearPoint devicePoint,
				IImGearScrollableView pageView,
				ImGearPageDisplay pageDisplay,
				IGGraphics gr,
				int offsetLeft, 
				int offsetTop) {

			ArtRendering.IMarkConverter storage1 = new ArtRendering.PageCoordinateConverter(pageView, pageDisplay, this, gr.GetGraphics(), offsetLeft, offsetTop);
			ArtRendering.IMarkConverter storage2 = new ArtRendering.IdentityCoordinateConverter(pageView, pageDisplay, gr.GetGraphics());

			ArtRendering.DrawContext parms1 = new ArtRendering.DrawContext(pageView, gr, storage1);
			ArtRendering.DrawContext parms2 = new ArtRendering.DrawContext(pageView, gr, storage2);

			// The walk runs from the last entry in the drawing order backwards, so the topmost
			// visible mark wins. Returns -1 when no visible mark reports ONMARK.
			for (int i = m_order.Count - 1; i >= 0; i--) {
				ArtRendering.MarkEntry anno = (ArtRendering.MarkEntry)m_order[i];
				if (anno.mark.Visible) {
					ImGearARTMarkHitTest res = ImGearARTMarkHitTest.OUTSIDE;
					// IMAGE_COORD marks are tested through the page-to-view converter with the
					// offsets applied. All other coordinate types are tested as they are, in view
					// space.
					if (anno.coordinatesType == ImGearARTCoordinatesType.IMAGE_COORD) {
						res = anno.mark.HitTestRendered(devicePoint, parms1, anno.Selected);
					} else {
						res = anno.mark.HitTestRendered(devicePoint, parms2, anno.Selected);
					}
					if (res == ImGearARTMarkHitTest.ONMARK) {
						return anno.markId;
					}
				}
			}
			return -1;
		}

		/// <summary>
		/// Converts the location of a point to client or image coordinate space
		/// </summary>
		/// <param name="pageView">Interface to ImGearVecNavigator or ImGearPageDisplay object</param>
		/// <param name="pageDisplay">Current page displayed</param>
		/// <param name="graphics">Graphics context</param>
		/// <param name="mode">Direction of conversion</param>
		/// <param name="points">An array of 32-bit signed integers that represents the coordinate space to be converted</param>
		public void ConvertCoordinates(
				IImGearScrollableView pageView, 
				ImGearPageDisplay pageDisplay, 
				Graphics graphics,
				ImGearCoordConvModes mode,
				Array points) {
			ArtRendering.PageCoordinateConverter RAStorage = new ArtRendering.PageCoordinateConverter(pageView, pageDisplay, this, graphics, 0, 0);
			switch (mode) {
				case ImGearCoordConvModes.DEVICE_TO_IMAGE: RAStorage.ConvertDrawableToMark(points); break;
				case ImGearCoordConvModes.IMAGE_TO_DEVICE: RAStorage.ConvertMarkToDrawable(points); break;
			}
		}
		/// <summary>
		/// Converts the location of a point to client or image coordinate space
		/// </summary>
		/// <param name="pageView">Interface to ImGearVecNavigator or ImGearPageDisplay object</param>
		/// <param name="pageDisplay">Current page displayed</param>
		/// <param name="mode">Direction of conversion</param>
		/// <param name="points">An array of 32-bit signed integers that represents the coordinate space to be converted</param>
		public void ConvertCoordinates(
				IImGearScrollableView pageView, 
				ImGearPageDisplay pageDisplay,
				ImGearCoordConvModes mode,
				Array points) {
			// This overload has no Graphics, so null is passed and the conversion uses only the
			// view and display geometry.
			ArtRendering.CoordinateMapper RAStorage = new ArtRendering.DeviceCoordinateConverter(pageView, pageDisplay, this, null, 0, 0);
			// Any other mode leaves the points unchanged. The same holds for the overload above.
			switch (mode) {
				case ImGearCoordConvModes.DEVICE_TO_IMAGE: RAStorage.ToImage(points); break;
				case ImGearCoordConvModes.IMAGE_TO_DEVICE: RAStorage.ToDevice(points); break;
			}
		}
		#endregion Methods for hit testing and drawing



		#region Methods for working with mark properties

		/// <summary>
		/// Sets coordinates state of the mark
		/// </summary>
		/// <param name="markId">Id of the mark</param>
		/// <param name="type">Coordinate type</param>
		public void MarkSetCoordType(int markId, ImGearARTCoordinatesType type) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			if (anno != null) anno.coordinatesType = type;
		}
		
		/// <summary>
		/// Sets coordinates state of the mark
		/// </summary>
		/// <param name="mark">ImGear ART mark being searched for</param>
		/// <param name="type">Coordinate type</param>
		public void MarkSetCoordType(ImGearARTMark mark, ImGearARTCoordinatesType type) {			
			// The match is by reference, so only the stored instance matches, not the object that
			// was passed to AddMark.
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.mark == mark) {
						anno.coordinatesType = type;
					}
				}
			}
		}

		/// <summary>
		/// Sets coordinates state for all marks
		/// </summary>
		/// <param name="type">Coordinate type</param>
		public void SetCoordType(ImGearARTCoordinatesType type) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					anno.coordinatesType = type;
				}
			}
		}
		#endregion Methods for working with mark properties



		#region Methods for selecting and removing marks
		/// <summary>
		/// Removes all marks froms page. 
		/// </summary>
		public void RemoveMarks() {
			// Reset builds new groups and a new order list anyway. Clearing Groups first also
			// empties the old group object for anyone who still holds a reference to it.
			Groups.RemoveAll();
			Reset();
		}
		
		/// <summary>
		/// Selects or unselects all marks in the page.
		/// </summary>
		/// <param name="state">State to be set</param>
		public void SelectMarks(bool state) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					anno.Selected = state;
				}
			}
		}

		/// <summary>
		/// Removes array of marks from the page.
		/// </summary>
		/// <param name="marks">ArrayList of marks to be removed</param>
		public void RemoveMarks(ArrayList marks) {
			foreach (ImGearARTMark mark in marks) {
				MarkRemove(mark);
			}
		}
		
		/// <summary>
		/// Removes array of marks from the page.
		/// </summary>
		/// <param name="marksIds">Array of marks ID's to be removed</param>
		public void RemoveMarks(int[] marksIds) {
			foreach (int markId in marksIds) {
				MarkRemove(markId);
			}
		}
		#endregion Methods for selecting and removing marks



		#region Methods for getting, selecting and removing mark

		/// <summary>
		/// Returns a ImGearART mark by its Id or null if mark Id is invalid
		/// </summary>
		/// <param name="markId">Id of the mark</param>
		/// <returns>ImGearART mark identified with its ID</returns>
		public ImGearARTMark MarkGet(int markId) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			if (anno != null) {
				return anno.mark;
			} else {
				return null;
			}
		}

		/// <summary>
		/// Selects mark
		/// </summary>
		/// <param name="markId">Id of the mark</param>
		/// <param name="state">Value to be set</param>
		public void MarkSelect(int markId, bool state) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			if (anno != null) {
				anno.Selected = state;
			}
		}

		/// <summary>
		/// Selects mark
		/// </summary>
		/// <param name="mark">ImGear ART mark being searched for</param>
		/// <param name="state">Value to be set</param>
		public void MarkSelect(ImGearARTMark mark, bool state) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.mark == mark) {
						anno.Selected = state;
					}
				}
			}
		}

		/// <summary>
		/// Removes mark from page and from all groups it belonged
		/// </summary>
		/// <param name="markId">ID of mark beeing removed</param>
		public void MarkRemove(int markId) {
			// Removes only the first entry with this ID and then stops. The entry is taken out of
			// its group only; nothing here removes it from m_order.
			foreach (ImGearARTGroup group in Groups) {
				for (int i = 0; i < group.Count; i++) {
					ArtRendering.MarkEntry anno = (ArtRendering.MarkEntry)group.markEntries[i];
					if (anno.markId == markId) {
						group.RemoveAt(i);
						return;
					}
				}
			}
		}

		/// <summary>
		/// Removes mark from page and from all groups it belonged
		/// </summary>
		/// <param name="mark">ImGear ART mark to be removed</param>
		public void MarkRemove(ImGearARTMark mark) {
			// Same as the ID overload: the first matching entry is removed, found by reference.
			foreach (ImGearARTGroup group in Groups) {
				for (int i = 0; i < group.Count; i++) {
					ArtRendering.MarkEntry anno = (ArtRendering.MarkEntry)group.markEntries[i];
					if (anno.mark == mark) {
						group.RemoveAt(i);
						return;
					}
				}
			}
		}

		/// <summary>
		/// Returns selection state of a mark. 
		/// </summary>
		/// <param name="mark">ImGear ART mark being searched for</param>
		/// <returns>Selection state of the first entry referring to the mark; false if the mark is not found</returns>
		public bool MarkIsSelected(ImGearARTMark mark) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.mark == mark) {
						return anno.Selected;
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Returns selection state of the mark
		/// </summary>
		/// <param name="markId">Id of the mark being tested</param>
		/// <returns>True if mark with the ID referred is selected; false otherwise</returns>
		public bool MarkIsSelected(int markId) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			return (anno != null) && anno.Selected;
		}

		/// <summary>
		/// Returns validity state of the mark
		/// </summary>
		/// <param name="markId">ID of mark being tested</param>
		/// <returns>True if mark with the ID referred is valid; false otherwise</returns>
		public bool MarkIsValid(int markId) {
			ArtRendering.MarkEntry anno = this.PageMarkIdLookup(markId);
			return !(anno == null);
		}

		/// <summary>
		/// Returns validity state of the mark
		/// </summary>
		/// <param name="mark">ImGear ART mark being tested</param>
		/// <returns>True if mark is valid; false otherwise</returns>
		public bool MarkIsValid(ImGearARTMark mark) {
			ArtRendering.MarkEntry annotation = this.PageMarkLookup(mark);
			return !(annotation == null);
		}
		#endregion Methods for getting, selecting and removing mark

		#region Mark enumeration support

		/// <summary>
		/// Returns enumerator for page which gives access to marks of a page. 
		/// </summary>
		public ImGearARTPageEnumerator GetEnumerator() {
		    return new ImGearARTPageEnumerator(this);
		}

		/// <summary>
		/// Returns enumerator for page which gives access to marks of a page. 
		/// For internal use only.
		/// </summary> 
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
			return new ArtRendering.PageIdEnumerator(this); 
		}
		/// <summary>
		/// Returns enumerator for page which gives access to marks of a page. 
		/// For internal use only.
		/// </summary>
		IImGearARTMarkIDEnumerator IImGearARTMarkIDEnumerable.GetEnumerator() {
				return new ArtRendering.PageIdEnumerator(this);
		}
		#endregion Mark enumeration support

		/// <summary>
		/// Front means the end of m_order, because drawing runs from first to last and hit testing
		/// runs from last to first.
		/// </summary>
		public void MarkBringToFront(ImGearARTMark mark) {
			ArtRendering.MarkEntry anno = PageMarkLookup(mark);
			if (anno != null) {
				m_order.RemoveItem(anno);
				m_order.Add(anno);
			}
		}
		public void MarkBringToFront(int markId) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			if (anno != null) {
				m_order.RemoveItem(anno);
				m_order.Add(anno);
			}
		}
		/// <summary>
		/// Back means index 0, which is drawn first and hit-tested last.
		/// </summary>
		public void MarkSendToBack(ImGearARTMark mark) {
			ArtRendering.MarkEntry anno = PageMarkLookup(mark);
			if (anno != null) {
				m_order.RemoveItem(anno);
				m_order.InsertAt(0, anno);
			}
		}
		public void MarkSendToBack(int markId) {
			ArtRendering.MarkEntry anno = PageMarkIdLookup(markId);
			if (anno != null) {
				m_order.RemoveItem(anno);
				m_order.InsertAt(0, anno);
			}
		}

		#region Copy/Cut/Paste
		internal static void CopyToClipboard(ImGearARTPage marks) {
			if (marks == null) {
				return;
			}
			// Serialize
			MemoryStream ms = new MemoryStream();
			// The clipboard carries the XML page serialization, so what pastes back is whatever
			// that format keeps.
			ImGearART.SavePageXml(marks, ms);
			// Copy to memory buffer
			App.Metadata.EndianStream buffer = App.Metadata.EndianStream.WrapStream(ms);
			// The buffer is sized by seeking to the end and reading the position, then rewound
			// before the bytes are read.
			buffer.Seek(0, IGSeekOrigin.END);
			int size = (int)buffer.Position;
			buffer.Seek(0, IGSeekOrigin.BEGIN);
			byte[] bytes = buffer.ReadBytes(size);
			// Put in clipboard
			DataFormats.Format formatData = DataFormats.GetFormat("ART30Data");
			DataFormats.Format formatCount = DataFormats.GetFormat("ART30Count");
			System.Windows.Forms.DataObject dataObject = new System.Windows.Forms.DataObject(formatData.Name, bytes);
			int count = marks.MarkCount;
			// The count is stored in a separate format so that PasteCount can read it without
			// deserializing the page.
			dataObject.SetData(formatCount.Name, count);
			Clipboard.SetDataObject(dataObject);
		}
		internal static ImGearARTPage CopyFromClipboard() {
			ImGearARTPage marks = null;
			IDataObject iData = Clipboard.GetDataObject();
			DataFormats.Format formatData = DataFormats.GetFormat("ART30Data");
			DataFormats.GetFormat("ART30Count");
			// This throws if the clipboard holds no data object at all. Returns null when the
			// "ART30Data" format is missing.
			byte[] data = (byte[])iData.GetData(formatData.Name);
			if (data != null) {
				MemoryStream ms = new MemoryStream(data, false);
				marks = ImGearART.LoadPageXml(ms, 0);
			}
			return marks;
		}
		internal static void InsertMarksToPage(ImGearARTPage marksTo, ImGearARTPage marksFrom) {
			foreach(ImGearARTGroup groupFrom in marksFrom.Groups) {
				foreach(ArtRendering.MarkEntry annoFrom in groupFrom.markEntries) {
					// Pasted marks keep their group name. AddMark clones each mark and gives it a
					// fresh ID on this page, so pasting never reuses the source IDs.
					marksTo.AddMark(annoFrom.mark, annoFrom.coordinatesType, groupFrom.Name);
				}
			}
		}
		internal static ImGearARTPage CopyGroup(ImGearARTGroup from, bool cut) {
			ImGearARTPage fromPage = from.ParentPage;
			ImGearARTPage marks = new ImGearARTPage();
			for(int i = 0; i < from.Count; i++) {
				ArtRendering.MarkEntry annotation = from.GetEntry(i);
				marks.AddMark(annotation.mark, annotation.coordinatesType, from.Name);
			}
			// The cut removes the whole group from its parent page after all of its marks have
			// been copied.
			if(cut) fromPage.Groups.Remove(from);
			// An empty selection yields null, and CopyToClipboard then does nothing, which leaves
			// the clipboard unchanged.
			return marks.MarkCount>0? marks:null;
		}
		internal static ImGearARTPage CopyMarks(ImGearARTPage from, ArrayList marks, bool cut) {
			ImGearARTPage res = new ImGearARTPage();
			string tmpName;
			foreach(ImGearARTMark mark in marks) {
				tmpName = "";
				// The group name found by the lookup is kept, so the copy recreates the source
				// grouping inside the new page.
				ArtRendering.MarkEntry annotation = from.PageMarkLookup(mark, ref tmpName);
				if (annotation != null)
					res.AddMark(annotation.mark, annotation.coordinatesType, tmpName);
			}
			// Removal runs only after every copy is made, so a mark listed twice is still copied
			// before it is removed.
			if(cut) {  
				foreach(ImGearARTMark mark in marks) {
					from.MarkRemove(mark);
				}
			}
			return (res.MarkCount>0)? res : null;
		}
		internal static ImGearARTPage CopyMarks(ImGearARTPage from, int[] marksIds, bool cut) {
			ImGearARTPage res = new ImGearARTPage();
			string tmpName;
			foreach(int markId in marksIds) {
				tmpName = "";
				ArtRendering.MarkEntry annotation = from.PageMarkIdLookup(markId, ref tmpName);
				if (annotation != null)
					res.AddMark(annotation.mark, annotation.coordinatesType, tmpName);
			}
			if(cut) {  
				foreach(int markId in marksIds) {
					from.MarkRemove(markId);
				}
			}
			return (res.MarkCount>0)? res : null;
		}
		/// <summary>
		/// Copies a mark to the clipboard. 
		/// </summary>
		/// <param name="mark">Mark to be processed</param>
		public void MarkCopy(ImGearARTMark mark) {
			ArrayList marks = new ArrayList();
			marks.Add(mark);
			ImGearARTPage fromMarks = CopyMarks(this, marks, false);
			CopyToClipboard(fromMarks);
		}
		/// <summary>
		/// Copies a mark to the clipboard.
		/// </summary>
		/// <param name="markId">Mark ID to be processed</param>
		public void MarkCopy(int markId) {
			int [] ids = new int[1];
			ids[0] = markId;
			ImGearARTPage fromMarks = CopyMarks(this, ids, false);
			CopyToClipboard(fromMarks);
		}
		/// <summary>
		/// Copies a mark to the clipboard and removes it from this storage. 
		/// </summary>
		/// <param name="mark">Mark to be processed</param>
		public void MarkCut(ImGearARTMark mark) {
			ArrayList marks = new ArrayList();
			marks.Add(mark);
			ImGearARTPage fromMarks = CopyMarks(this, marks, true);
			CopyToClipboard(fromMarks);
		}
		/// <summary>
		/// Copies a mark to the clipboard and removes it from this storage. 
		/// </summary>
		/// <param name="markId">Mark ID to be processed</param> 
		public void MarkCut(int markId) {
			int [] ids = new int[1];
			ids[0] = markId;
			ImGearARTPage fromMarks = CopyMarks(this, ids, true);
			CopyToClipboard(fromMarks);
		}
		public void CopyMarks(ArrayList marks) {
			ImGearARTPage fromMarks = CopyMarks(this, marks, false);
			CopyToClipboard(fromMarks);
		}
		public void CopyMarks(int[] marksIds) {
			ImGearARTPage fromMarks = CopyMarks(this, marksIds, false);
			CopyToClipboard(fromMarks);
		}
		public void CutMarks(ArrayList marks) {
			ImGearARTPage fromMarks = CopyMarks(this, marks, true);
			CopyToClipboard(fromMarks);
		}
		public void CutMarks(int [] markIds) {
			ImGearARTPage fromMarks = CopyMarks(this, markIds, true);
			CopyToClipboard(fromMarks);
		}
		public void PasteMarks() {
			ImGearARTPage fromMarks = CopyFromClipboard();
			if(fromMarks != null) {
				InsertMarksToPage(this, fromMarks);
			}
		}
		/// <summary>
		/// Reads only the count format. Returns 0 when it is absent, and throws if the clipboard
		/// holds no data object.
		/// </summary>
		public int PasteCount {
			get {
				int res = 0;
				IDataObject iData = Clipboard.GetDataObject();
				DataFormats.Format formatCount = DataFormats.GetFormat("ART30Count");
				object value = iData.GetData(formatCount.Name);
				if(value != null) {
					res = (int)value;
				}
				return res;
			}
		}
		#endregion Copy/Cut/Paste
		public ImGearARTGroupArray Groups {
			get { return m_groups; }
		}
		/// <summary>
		/// Contains number of marks in page
		/// </summary>
		public int MarkCount {
			// Sums the group sizes, so an entry present in several groups is counted once for each
			// group.
			get {
				int res = 0;
				foreach (ImGearARTGroup group in m_groups) {
					res += group.Count;
				}
				return res;
			}
		}
		static ImGearARTPage() {
		}

		internal static ArtRendering.IMarkRenderer m_markRenderer;

		/// <summary>
		/// Bounds of the annotation page
		/// </summary>
		public IImGearRectangle Bounds;

		/// <summary>
		/// Page orientation
		/// </summary>
		public ImGearOrientation Orientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
		/// <summary>
		/// Drawing order of the marks
		/// </summary>
		internal ArtRendering.MarkEntryList m_order = new ArtRendering.MarkEntryList();

		#region ANNOTATION OVERRIDES

		/// <summary>
		/// Set start ID to be used while annotation creation
		/// </summary>
		public int StartIndex {
			get {
				return m_startId;
			}
			set {
				m_startId = value;
			}
		}

		/// <summary>
		/// The group is fetched by name through GetGroup. Whether a missing name creates a new
		/// group depends on that method.
		/// </summary>
		internal int _addMark(ArtRendering.MarkEntry mark, string name) {
			ImGearARTGroup group = m_groups.GetGroup(name);
			group.AddEntry(mark);
			m_order.Add(mark);
			return mark.markId;
		}

		private int _addMark(ArtRendering.MarkEntry mark, int nameGroup) {
			ImGearARTGroup group = m_groups[nameGroup];
			group.AddEntry(mark);
			m_order.Add(mark);
			return mark.markId;
		}

		#region Internal helper functions

		/// <summary>
		/// Linear probe from m_startId upward. For example, if IDs 5 and 6 are in use and m_startId
		/// is 5, the method returns 7. m_startId is left pointing at the result, so the next call
		/// starts there.
		/// </summary>
		internal int GetFreeMarkId() {
			while (PageMarkIdLookup(m_startId) != null) {
				m_startId++;
			}
			return m_startId;
		}

		internal ArtRendering.MarkEntry PageMarkIdLookup(int markId, ref string name) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.markId == markId) {
						name = group.Name;
						return anno;
					}
				}
			}
			return null;
		}

		internal ArtRendering.MarkEntry PageMarkIdLookup(int markId) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.markId == markId) {
						return anno;
					}
				}
			}
			return null;
		}

		internal ArtRendering.MarkEntry PageMarkLookup(ImGearARTMark mark, ref string name) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.mark == mark) {
						name = group.Name;
						return anno;
					}
				}
			}
			return null;
		}

		internal ArtRendering.MarkEntry PageMarkLookup(ImGearARTMark mark) {
			foreach (ImGearARTGroup group in Groups) {
				foreach (ArtRendering.MarkEntry anno in group.markEntries) {
					if (anno.mark == mark) {
						return anno;
					}
				}
			}
			return null;
		}

		internal void _byPassRender(ImGearPage image, Bitmap imageBitmap, IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, IGGraphics gr, ImGearARTBurnInOptions options, int[] groups) {
			int offsetLeft = 0, offsetTop = 0;
			// A null group list means every group, in index order.
			if (groups == null) {
				groups = new int[m_groups.Count];
				for (int i=0; i<Groups.Count; i++) groups[i] = i;
			}
			// Sized to the total mark count. An entry that appears in two groups listed here would
			// be recorded twice.
			ImGearARTMark[] removeList = new ImGearARTMark[MarkCount];
			int removeCount = 0;
			if (imageBitmap != null) {
				ArtRendering.IMarkConverter storage1 = new ArtRendering.PageCoordinateConverter(pageView, pageDisplay, this, gr.GetGraphics(), offsetLeft, offsetTop);
				ArtRendering.DrawContext parms1 = new ArtRendering.DrawContext(pageView, gr, storage1);
				foreach (int groupId in groups) {
					ImGearARTGroup group = Groups[groupId];
					foreach (ArtRendering.MarkEntry anno in group.markEntries) {
						// The VISIBLE and SELECTED flags narrow the marks that are burned in. Only
						// IMAGE_COORD marks are drawn into the bitmap.
						if ((options & ImGearARTBurnInOptions.VISIBLE) != 0 && !anno.mark.Visible) continue;
						if ((options & ImGearARTBurnInOptions.SELECTED) != 0 && !anno.Selected) continue;
						if (anno.coordinatesType != ImGearARTCoordinatesType.IMAGE_COORD) continue;
						if (image == null) continue;
						anno.mark.Draw(parms1);
						removeList[removeCount++] = anno.mark;
					}
				}
				// Deletion happens after the loop because removing entries while enumerating
				// group.markEntries would break that enumeration.
				if ((options & ImGearARTBurnInOptions.DELETE_MARKS) != 0) {
					for (int i=0; i<removeCount; i++) {
						this.MarkRemove(removeList[i]);
					}
				}
			}
		}

		internal ImGearRectangle GetPageBounds(ImGearPage image, IImGearScrollableView pageView) {
			ImGearRectangle rect = new ImGearRectangle();
			if (Bounds != null) {
				// The precedence is explicit Bounds first, then the image size, then the view's
				// client area. The image rectangle is inclusive, so a 100x50 image gives Right 99
				// and Bottom 49.
				rect.CopyFrom(Bounds);
			} else if (image != null) {
				rect.Left = 0;
				rect.Top = 0;
				rect.Right = image.DIB.Width - 1;
				rect.Bottom = image.DIB.Height - 1;
			} else if (pageView != null) {
				rect = pageView.ClientRectangle;
			}
			return rect;
		}
		#endregion Internal helper functions

		internal override void RenderAnnotation(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, App.Metadata.IGraphicsTarget gr, int offsetLeft, int offsetTop, bool view, object blend_mode, int blend_intensity) {
			// Rendering
			if (gr is IGGraphics) {
				IGGraphics iggr = gr as IGGraphics;
				ArtRendering.IMarkConverter storage1 = new ArtRendering.PageCoordinateConverter(pageView, pageDisplay, this, iggr.GetGraphics(), offsetLeft, offsetTop);
				ArtRendering.IMarkConverter storage2 = new ArtRendering.IdentityCoordinateConverter(pageView, pageDisplay, iggr.GetGraphics());
				ArtRendering.DrawContext parms1 = new ArtRendering.DrawContext(pageView, iggr, storage1, blend_intensity);
				parms1.IsActive = view;
				ArtRendering.DrawContext parms2 = new ArtRendering.DrawContext(pageView, iggr, storage2, blend_intensity);
				parms2.IsActive = view;
				// Draw all annos in same order they have been added
				foreach (ArtRendering.MarkEntry anno in m_order) {
					if (!anno.mark.Visible) {
						continue;
					}
					// Without a displayed page, IMAGE_COORD marks fall back to view coordinates
					// rather than being skipped.
					if (anno.coordinatesType == ImGearARTCoordinatesType.IMAGE_COORD && pageDisplay.Page != null) {
						anno.mark.Draw(parms1);
						// draw handles
						if (anno.Selected) {
							anno.mark.DrawSelection(parms1);
						}
					} else {
						anno.mark.Draw(parms2);
						// draw handles
						if (anno.Selected) {
							anno.mark.DrawSelection(parms2);
						}
					}
				}
			}
		}
		#endregion ANNOTATION OVERRIDES
	}
}
