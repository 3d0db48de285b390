/*
 * Handler delegate types for a tree grid's collapse and expand events, each in an -ing and an -ed
 * form.
 */
namespace GalraNo.EMR.Dialogs.ManageUserDUR.View.AdvancedDataGridView
{
    public delegate void CollapsedEventHandler(object sender, CollapsedEventArgs e);
    public delegate void CollapsingEventHandler(object sender, CollapsingEventArgs e);
    public delegate void ExpandedEventHandler(object sender, ExpandedEventArgs e);
    public delegate void ExpandingEventHandler(object sender, ExpandingEventArgs e);
}
