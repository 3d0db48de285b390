/*
 * Declares a button-click delegate carrying one NGWebEntity, and an interface with a single event
 * of that type.
 */
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel
{
    public delegate void eventOnButtonClick(NGWebEntity itm);

    public interface IUIPresenter
    {
        event eventOnButtonClick SubmitButtonClick;
    }
}
