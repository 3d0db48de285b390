/*
 * Callback types for picking user documents: a selected NGWebObject or IICSImage, a changed filter
 * string, and a check-all flag. GetItem maps one string to another.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Models
{
    public delegate void evtOnDocumentSelected(NGWebObject doc);
    public delegate void evtOnICSImageSelected(IICSImage img);
    public delegate void evtOnFilterChanged(string newFilter);
    public delegate string GetItem(string srchItem);
    public delegate void evtOnCheckAll(bool isChecked);

    
}
