/*
 * Holds one race's ID and description, carried in each race list item's Tag.
 */
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class RaceInformation
    {
        public string RaceId { get; set; }
        public string RaceDescription { get; set; }
        public RaceInformation()
        {
        }
    }
}
