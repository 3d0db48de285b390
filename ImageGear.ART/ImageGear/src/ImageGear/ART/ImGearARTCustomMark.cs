/*
 * Provides the base for user-defined marks whose state lives in an XML record, customMark, which
 * holds the visible flag, numeric type, user data and user type name. Each public accessor calls
 * MC with the access right it needs before touching that record. Saving fills in the record's user
 * data and type name before passing its Mark on, and loading acts only when the saved user data is
 * non-empty. Drawing and hit testing go to external controllers or a page holder. Derived classes
 * supply UserType, Bounds, SavePropertiesToUserData and any Move behaviour.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using App.Annotations;
using ImageGear.ART.XML;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART
{
	/// <summary>
    /// Abstract class that serves as a base class for user-defined ART marks.
	/// </summary>
	/// <remarks>
	/// One or more XML classes must be generated with the XML Serializer. Private and
	/// public fields are serialized. Overrides public methods that desire to change
	/// the default behavior of this mark.
	/// </remarks>
    /// <exclude />
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EDC13046-6D42-48fe-8183-56F54433AEDF")]
    [ComVisible(true)]
    [Obsolete("Unmanaged ART interop has been deprecated and will be removed in a later version of SDK.", false)]    
    public abstract class ImGearARTCustomMark : ImGearARTMark
	{
        /// <exclude />
        public abstract string UserType { get; }

        /// <exclude />
        public override abstract ImGearRectangle Bounds { get; }

        /// <exclude />
        protected abstract void SavePropertiesToUserData();

		/// <summary>
		/// The internal constructor replaces this record when a mark is rebuilt from XML.
		/// </summary>
		private ImGearARTCustomMarkXML customMark = XmlConverter.CB();

        /// <exclude />
        public ImGearARTCustomMark(IDictionary<string, string> userDataAttributes)
			: base (ImGearARTMarkType.CUSTOM)
		{
			// A null dictionary is allowed and adds nothing. Repeated keys overwrite, so the last
			// value for a key wins.
			if (userDataAttributes != null)
			{
				foreach (var pair in userDataAttributes)
				{
					this.UserDataAttributes[pair.Key] = pair.Value;
				}
			}
		}

        /// <exclude />
        internal ImGearARTCustomMark(ImGearARTCustomMarkXML customMark)
			:base (ImGearARTMarkType.CUSTOM)
		{
			this.customMark = customMark;
		}

        /// <exclude />
        public override bool Visible
		{
            get
            {
                this.MC(ImGearARTAccessRights.View);
                return this.customMark.Mark.Visible;
            }
            set
            {
                this.MC(ImGearARTAccessRights.Edit);
                this.customMark.Mark.Visible = value;
                // The event is raised on every assignment, even when the value has not changed.
                this.OnPropertyChanged("Visible");
            }
		}

        /// <exclude />
        public override ImGearARTMarkType Type
		{
			get
			{
                this.MC(ImGearARTAccessRights.View);
                // The type is stored as an int in the XML record and cast back here; SetMarkType
                // performs the reverse conversion.
                return (ImGearARTMarkType)this.customMark.Mark.Type;
			}
        }

        /// <exclude />
        public override ImGearARTSelectionType SelectionType
		{
            get
            {
                this.MC(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.Rectangle;
            }
		}

        /// <exclude />
        public override void Move(int offsetX, int offsetY)
		{
			// Derived marks that can be moved must override this.
			throw new NotImplementedException("Moving custom marks must be implemented by the derived class.");
        }

        /// <exclude />
        internal override void SaveState()
		{
			// Nothing is saved unless both the record and its Mark exist.
			if (customMark != null && customMark.Mark != null)
			{
				// Order matters here. User data is set from CC before SavePropertiesToUserData
				// runs, so the derived class works on that fresh value. UserType is recorded
				// before GC receives the Mark.
				customMark.Mark.UserData = this.CC();
				this.SavePropertiesToUserData();
				customMark.UserType = this.UserType;
				this.GC(customMark.Mark);
			}
        }

        /// <exclude />
        internal override void LoadState(LoadContext context)
		{
			// J is cleared on every load, even when nothing below is restored.
			J = null;

			if (customMark != null)
			{
				if (customMark.Mark != null)
				{
					if (customMark.Mark.UserData != null)
					{
						// Null or empty user data leaves the mark as it is; only non-empty data is
						// passed to DC and then EC.
						if (customMark.Mark.UserData.Length > 0)
						{
							DC(customMark.Mark.UserData);
							EC(customMark.Mark);
						}
					}
				}
			}
        }

        /// <exclude />
        internal ImGearARTCustomMarkXML GetMarkXml()
		{
			return (this.customMark);
        }

        /// <exclude />
        internal override object GetInternalState()
		{
			return (GetMarkXml());
        }

        /// <exclude />
        internal override void Draw(RenderContext dest, Graphics graphics)
		{
            // Do nothing
        }

        /// <exclude />
        [EditorBrowsable( EditorBrowsableState.Never )]
        internal override void Draw( MarkVisitor drawController, ViewSettings display, CoordinateMapper pageDisplay )
        {
            // Give an art mark rendering extension the opportunity to render it.
            if( drawController != null )
                drawController.H( this, display, pageDisplay );
        }

        /// <exclude />
        internal override ImGearARTMarkHitTest GetHitTest(ImGearPoint point, RenderContext pageImage, bool testFlag)
		{
			ImGearARTCustomDrawingController customController =
				ImGearARTCustomDrawingController.GetCustomController(this.UserType);

			// The controller is looked up by UserType on every call; if none is registered for
			// that type, the point counts as outside the mark.
			if (customController != null)
				return customController.HitTestMark(this, pageImage, point, testFlag);
			else
				return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <exclude />
        internal override ImGearARTMarkHitTest GetPageHitTest(ImGearDoublePoint point, ViewSettings display, CoordinateMapper pageDisplay, bool testFlag)
		{
			// If no default page holder is set, page hit tests also report OUTSIDE.
			if (ImGearARTPage.defaultPageHolder != null)
				return ImGearARTPage.defaultPageHolder.I(this, point, display, pageDisplay, testFlag);
			else
				return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <exclude />
        internal override void SetMarkType(ImGearARTMarkType value)
		{
			this.customMark.Mark.Type = (int)value;
        }

    }
}
