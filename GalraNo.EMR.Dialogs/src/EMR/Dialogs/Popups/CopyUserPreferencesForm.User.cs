namespace GalraNo.EMR.Dialogs.Popups
{
    public partial class CopyUserPreferencesForm
    {
        /// <summary>A user as the copy form lists and drags it: id and display name (shown by the combo box).</summary>
        private class User
        {
            public User(int id, string name)
            {
                Id = id;
                Name = name;
            }

            public int Id { get; private set; }
            public string Name { get; private set; }

            public override string ToString()
            {
                return Name;
            }
        }
    }
}
