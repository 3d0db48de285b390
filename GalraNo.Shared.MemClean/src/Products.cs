using System;
using System.Reflection;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Application and Product Static Reference Cleaning
    /// </summary>
    public static class Products {
        #region Methods
        /// <summary>
        /// Cleans all product Statics, regardless of where they are.
        /// </summary>
        /// <param name="companyName">Company for products.</param>
        /// <param name="assemblies">Application assemblies to check thru.</param>
        /// <param name="typeNames">Product Types to clean.</param>
        private static void Clean(string companyName, Assembly[] assemblies, params string[] typeNames) {
            try {
                // Sorting changes the caller's array in place, because params passes that array as
                // it is.
                Array.Sort(typeNames);
                foreach (Assembly assembly in assemblies) {
                    // Only assemblies whose full name contains the company name are searched,
                    // ignoring case.
                    if (assembly.FullName.ToLower().Contains(companyName.ToLower())) {
                        foreach (string typeName in typeNames) {
                            // The type name is matched ignoring case, and a missing type returns
                            // null instead of throwing.
                            Type type = assembly.GetType(typeName, false, true);
                            // Open generic types are skipped because their static fields cannot be
                            // read. The Find check never fails, since Find does not return null.
                            if (type != null && type.IsClass && !type.ContainsGenericParameters && Members.Find(type, MemberTypes.Field, true) != null) {
                                Statics.Clean(type);
                            }
                        }
                    }
                }
            } catch {
            }
        }

        /// <summary>
        /// Cleans all product Statics, regardless of where they are.
        /// </summary>
        /// <param name="companyName">Company for products.</param>
        /// <param name="typeNames">Product Types to clean.</param>
        public static void Clean(string companyName, params string[] typeNames) {
            if (string.IsNullOrEmpty(companyName)) {
                throw new InvalidOperationException("A valid company name must be specified.");
            } else if (typeNames.Length < 1) {
                throw new InvalidOperationException("A valid list of type names must be specified.");
            }
            Clean(companyName, AppDomain.CurrentDomain.GetAssemblies(), typeNames);
        }
        #endregion
    }
}
