using System.Collections.Generic;

namespace GalraNo.GaldaRel.Models
{
    /// <summary>A model of a list the user searches and picks items from: the items picked.</summary>
    public interface iModelMultiSelectList
    {
        NGWebNameValuePair[] SelectedItems { get; }
    }
}

namespace GalraNo.NextMD.Contracts
{
    public delegate void evtInvokeSearch(string criteria);
    public delegate void evtListItemSelected(NGWebNameValuePair item);
    public delegate void evtListItemUnSelected(NGWebNameValuePair item);
    public delegate void evtListItemsSelected(NGWebNameValuePair[] items);
    public delegate void evtListItemsUnSelected(NGWebNameValuePair[] items);

    /// <summary>A list the user searches and picks one item from.</summary>
    public interface IPresenterSelectList
    {
        event evtInvokeSearch OnSearch;
        event evtListItemSelected OnListItemSelected;
        NGWebNameValuePair[] Values { set; }
    }

    /// <summary>A list the user searches and picks and unpicks items from.</summary>
    public interface IPresenterMultiSelectList : IPresenterSelectList
    {
        event evtListItemUnSelected OnListItemUnSelected;
        event evtListItemsSelected OnListItemsSelected;
        event evtListItemsUnSelected OnListItemsUnSelected;
    }
}
