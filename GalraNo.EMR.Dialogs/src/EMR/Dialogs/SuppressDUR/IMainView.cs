/*
 * Main suppression view that raises load and type-change events and exposes the selected DUR type.
 * It is given the type list and a child view.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface IMainView : IView
    {
        event EventHandler DURTypes_SelectedChanged;
        event EventHandler LoadView;
        string CurrentDurType { get; }
        IList<string> DurTypes { set; }
        IView durView { set; }
    }
}
