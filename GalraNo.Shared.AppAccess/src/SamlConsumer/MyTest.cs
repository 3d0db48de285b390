/*
 * Returns a constant string from a static method and holds no state.
 */
using GalraNo.Shared.AppAccess.SamlConsumer;
namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public static class MyTest
    {

        public static string ReturnString()
        {
            return "hello";
        }
    }

}
