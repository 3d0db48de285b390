/*
 * Modal properties window for one mark. The mark is wrapped in a property wrapper that a
 * MarkPropertyGrid shows. Each change to a wrapper property reports a modification of the mark to
 * the annotator and refreshes the page view.
 */
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;
using ImageGear.ART.Windows.Controls.MarkPropertyGrid;

namespace ImageGear.ART.Windows.Controls
{
	/// <summary>
	/// Interaction logic for PropertyDialog.xaml
	/// </summary>
	partial class PropertyDialog
	{
		//!!! this "class" is using for properties dialog
		ImGearARTMark Mark;
		ImageGear.Windows.Controls.PageView View;
		Annotator Annotator;
		MarkPropertyGrid.MarkPropertyGrid PropertyGrid = null;

		public PropertyDialog(Annotator annotator, ImGearARTMark Mark, ImageGear.Windows.Controls.PageView View)
		{
			this.InitializeComponent();
			this.Mark = Mark;
			this.View = View;
			this.Annotator = annotator;

			PropertyGrid = new MarkPropertyGrid.MarkPropertyGrid();
			PropertyGridPlace.Child = PropertyGrid;

			// The grid edits the wrapper returned here, and the wrapper's PropertyChanged event
			// drives every refresh below.
			var wraper = MarkPropertyGrid.ArtMarkPropertyWrapperFactory.GetWrapper(Mark, View.Page);

			this.Title = wraper.GetName() + " Properties";
			this.Owner = Window.GetWindow(View.Canvas);

			this.PropertyGrid.SelectedObject = wraper;

			if(wraper != null)
			{
				wraper.PropertyChanged += new PropertyChangedEventHandler(wrapper_PropertyChanged);
			}
		}

		private bool propGridRefresh = false;

		void wrapper_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			Annotator.FireModifyEvent(new ModifyMarkEventArgs(Mark, ModifyReason.AttributeChange));
			// Changing the FileName of an image mark passes false to UpdateAnnotations; every
			// other change passes true.
			if (Mark is ImGearARTImage && e.PropertyName == "FileName")
			{
				View.UpdateAnnotations(false);
			}
			else
			{
				View.UpdateAnnotations(true);
			}

			//refresh the property grid to update grayed properties
			if(e.PropertyName == "TextType" && propGridRefresh == false)
			{
				this.propGridRefresh = true;

				var oldProperty = (ArtMarkPropertyWrapper)this.PropertyGrid.SelectedObject;

				this.PropertyGrid.SelectedObject = null;
				this.PropertyGrid.SelectedObject = oldProperty;

				this.propGridRefresh = false;
			}
		
		}

		private void btnClose_Click(object sender, RoutedEventArgs e)
		{
			Close();
		}

	}
}
