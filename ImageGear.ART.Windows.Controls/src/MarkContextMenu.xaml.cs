/*
 * Builds a WPF context menu for an annotation mark with Cut, Copy, Delete, Bring to Front, Send to
 * Back and Properties, and puts it in place of the page view canvas's own menu. The canvas's
 * earlier menu is put back when the menu closes or IsOpen is set to false. The caller sets Mark
 * and Page before showing the menu through IsOpen. Cut and Copy act on every selected mark of
 * Page, the other commands act on Mark alone, and each command ends by refreshing the view's
 * annotations.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Collections;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls
{
	/// <summary>
	/// Interaction logic for MarkContextMenu.xaml
	/// </summary>
	partial class MarkContextMenu: UserControl
	{
		/// <summary>
		/// Front, back and delete leave the page unchanged when Page or Mark is null, but they
		/// still close the menu and refresh.
		/// </summary>
		internal ImGearARTMark Mark { get; set; }
		internal ImGearARTPage Page { get; set; }
		internal ImageGear.Windows.Controls.PageView View { get; private set; }
		private Annotator annotator;

		ContextMenu PopupWindow;
		/// <summary>
		/// The canvas menu that was in place before this one; IsOpen = false and the closing
		/// handler restore it.
		/// </summary>
		ContextMenu oldContextMenu;

		public MarkContextMenu(ImageGear.Windows.Controls.PageView View, Annotator Annotator)
		{
			this.InitializeComponent();
			this.View = View;
			this.annotator = Annotator;
			// View must be assigned first, because the menu setup reads View.Canvas.
			WPF_CreateContextMenu();
		}

		private void WPF_CreateContextMenu()
		{
			PopupWindow = new ContextMenu();
			//create a ContextMenu
			oldContextMenu = View.Canvas.ContextMenu;
			View.Canvas.ContextMenu = PopupWindow;
			MenuItem mi;

			mi = new MenuItem();
			mi.Header = "Cut";
			mi.Click += new RoutedEventHandler(btnCut_Click);
			PopupWindow.Items.Add(mi);


			mi = new MenuItem();
			mi.Header = "Copy";
			mi.Click += new RoutedEventHandler(btnCopy_Click);
			PopupWindow.Items.Add(mi);

			mi = new MenuItem();
			mi.Header = "Delete";
			mi.Click += new RoutedEventHandler(btnRemove_Click);
			PopupWindow.Items.Add(mi);

			PopupWindow.Items.Add(new Separator());

			mi = new MenuItem();
			mi.Header = "Bring to Front";
			mi.Click += new RoutedEventHandler(btnFront_Click);
			PopupWindow.Items.Add(mi);

			mi = new MenuItem();
			mi.Header = "Send to Back";
			mi.Click += new RoutedEventHandler(btnBackground_Click);
			PopupWindow.Items.Add(mi);

			PopupWindow.Items.Add(new Separator());

			mi = new MenuItem();
			mi.Header = "Properties";
			mi.Click += new RoutedEventHandler(btnProperties_Click);
			PopupWindow.Items.Add(mi);

			View.Canvas.ContextMenuClosing += new ContextMenuEventHandler(Canvas_ContextMenuClosing);
			View.Canvas.ContextMenuOpening += new ContextMenuEventHandler(Canvas_ContextMenuOpening);
			// With StaysOpen false, the menu closes when focus or a click moves outside it.
			PopupWindow.StaysOpen = false;
		}

		void Canvas_ContextMenuOpening(object sender, ContextMenuEventArgs e)
		{
			// Marking the event handled stops WPF from opening the canvas menu on its own, so the
			// menu appears only when IsOpen is set.
			e.Handled = true;
		}

		void btnCut_Click(object sender, RoutedEventArgs e)
		{
			ArrayList aMarks = new ArrayList();
			// Becomes false as soon as any selected mark is an image; for example, a selection of
			// a text mark and an image mark passes false to UpdateAnnotations.
			bool canRefreshOnlyMark = true;
			foreach (ImGearARTMark mark in Page)
			{
				if (Page.MarkIsSelected(mark))
				{
					aMarks.Add(mark);
					canRefreshOnlyMark &= !(mark is ImGearARTImage);
				}
			}
			Page.CutMarks(aMarks);
			View.UpdateAnnotations(canRefreshOnlyMark);
		}

		void btnCopy_Click(object sender, RoutedEventArgs e)
		{
			ArrayList aMarks = new ArrayList();
			bool canRefreshOnlyMark = true;
			foreach (ImGearARTMark mark in Page)
			{
				if (Page.MarkIsSelected(mark))
				{
					aMarks.Add(mark);
					canRefreshOnlyMark &= !(mark is ImGearARTImage);
				}
			}
			Page.CopyMarks(aMarks);
			View.UpdateAnnotations(canRefreshOnlyMark);
		}

		void Canvas_ContextMenuClosing(object sender, ContextMenuEventArgs e)
		{
			View.Canvas.ContextMenu = oldContextMenu;
		}

		//called by PageView class to display the menu.
		public bool IsOpen
		{
			get { return PopupWindow.IsOpen; }
			set
			{
				// The canvas menu is restored before the popup is hidden, so the canvas never
				// keeps this menu after it closes.
				if(value == false)
				{
					View.Canvas.ContextMenu = oldContextMenu;
				}
				PopupWindow.IsOpen = value;
			}
		}

		internal double Left { set { } get { return PopupWindow.HorizontalOffset; } }
		internal double Top { set { } get { return PopupWindow.VerticalOffset; } }

		private void PopupWindow_MouseLeave(object sender, MouseEventArgs e)
		{
			PopupWindow.IsOpen = false;
		}

		private void PopupWindow_MouseMove(object sender, MouseEventArgs e)
		{
		}

		private void PopupWindow_LostFocus(object sender, RoutedEventArgs e)
		{
			IsOpen = false;
		}

		private void btnBackground_Click(object sender, RoutedEventArgs e)
		{
			if ((Page != null) && (Mark != null))
			{
				Page.MarkSendToBack(Mark);
			}
			IsOpen = false;
			View.UpdateAnnotations(true);
		}

		private void btnFront_Click(object sender, RoutedEventArgs e)
		{
			if ((Page != null) && (Mark != null))
			{
				Page.MarkBringToFront(Mark);
			}
			IsOpen = false;
			View.UpdateAnnotations(true);
		}


		private void btnRemove_Click(object sender, RoutedEventArgs e)
		{
			ArrayList aMarks = new ArrayList();
			aMarks.Add(Mark);
			if ((Page != null) && (Mark != null))
			{
				// The annotator's pre-delete handler can set Cancel; the mark is removed only if
				// no handler did, but the view is refreshed either way.
				PreDeleteMarkEventArgs predeleteMarkE = new PreDeleteMarkEventArgs(Mark);
				annotator.HandlePreDeleteMarkEvent(predeleteMarkE);
				if (predeleteMarkE.Cancel == false) // the event is NOT canceled 
				{
					Page.RemoveMarks(aMarks);
				}
			}
			IsOpen = false;
			// Deleting an image mark passes false to UpdateAnnotations, and any other mark passes
			// true, in the same way as the cut and copy handlers.
			if (Mark is ImGearARTImage)
			{
				View.UpdateAnnotations(false);
			}
			else
			{
				View.UpdateAnnotations(true);
			}
		}

		PropertyDialog markPropertiesDialog;

		private void btnProperties_Click(object sender, RoutedEventArgs e)
		{
			markPropertiesDialog = new PropertyDialog(this.annotator, Mark, View);
			// The menu's top-left screen point is read before the menu is closed below, because
			// PointToScreen needs the element to still be shown on screen.
			Point wpfPoint = PopupWindow.PointToScreen(new Point(0, 0));
			markPropertiesDialog.Left = wpfPoint.X;
			markPropertiesDialog.Top = wpfPoint.Y;
			IsOpen = false;

			// ShowDialog blocks until the user closes the dialog.
			markPropertiesDialog.ShowDialog(); //it's always modal!!
		}

	}
}
