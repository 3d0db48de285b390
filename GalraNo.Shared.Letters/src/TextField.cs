/*
 * Pairs an integer ID with a string name, set via constructor or properties.
 */
namespace GalraNo.Shared.Letters
{
    public class TextField
    {
        public int ID { get; set; }
        public string Name { get; set; }

        public TextField(int _ID, string _Name)
        {
            ID = _ID;
            Name = _Name;
        }

        /// <summary>
        /// Leaves ID at 0 and Name null until the properties are assigned.
        /// </summary>
        public TextField()
        { 
        }
    }
}
