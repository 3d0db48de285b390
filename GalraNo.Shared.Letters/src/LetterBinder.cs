using System.Reflection;
using System.Runtime.Serialization;

namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// This will bind the Letter back.
    /// This solves issues with the Namespace and Assembly references.
    /// </summary>
    internal sealed class LetterBinder : SerializationBinder
    {

        /// <summary>
        /// This ignores the recorded assembly and type names and always binds to Letter in the
        /// loaded assembly named GalraNo.Shared.Letters. It returns null if that assembly is not
        /// loaded in the current AppDomain.
        /// </summary>
        public override System.Type BindToType(string assemblyName, string typeName)
        {
            System.Type classType = null;
            try
            {
                string mLetterType = "GalraNo.Shared.Letters";
                System.Reflection.Assembly[] currentAssemblies = System.AppDomain.CurrentDomain.GetAssemblies();
                foreach (Assembly dLLName in currentAssemblies)
                {
                    // This compares only the simple name before the first comma, so any version or
                    // culture matches.
                    if (dLLName.FullName.Split(',')[0] == mLetterType)
                    {
                        classType = dLLName.GetType("GalraNo.Shared.Letters.Letter");
                        break;
                    }
                }

            }
            catch (System.Exception)
            {

            }
            return classType;
        }

    }
}
