/*
 * Defines two small generic holders with settable members: KVC, a pair, and LVC, a triple. IVC
 * uses KVC to hold arrow segments as a start point and an end point. Since the members are
 * settable, a shared instance can be changed in place by any holder.
 */
namespace Drarivan.ImageGearOfficeSdk.OOXML
{
    internal class MVC
    {
        #region Nested Types

        /// <typeparam name="T0">The type of the first item.</typeparam>
        /// <typeparam name="T1">The type of the second item.</typeparam>
        internal class KVC<T0, T1>
        {
            #region Public

            /// <summary>
            /// Both items start at their type defaults, which are null for reference types and zero
            /// for structs such as Point.
            /// </summary>
            public KVC()
            {
                First = default(T0);
                Second = default(T1);
            }

            public KVC(T0 first, T1 second)
            {
                First = first;
                Second = second;
            }

            public T0 First { get; set; }

            public T1 Second { get; set; }

            /// <summary>
            /// Resets both items to their defaults, giving the same state as the parameterless
            /// constructor.
            /// </summary>
            public void C()
            {
                First = default(T0);
                Second = default(T1);
            }

            #endregion
        }

        /// <typeparam name="D">The type of the second item.</typeparam>
        /// <typeparam name="E">The type of the third item.</typeparam>
        internal class LVC<T0, D, E>
        {
            #region Public

            /// <summary>
            /// Unlike KVC, LVC has no reset method, so clearing it means setting each item.
            /// </summary>
            public LVC()
            {
                First = default(T0);
                Second = default(D);
                Third = default(E);
            }

            public LVC(T0 first, D second, E third)
            {
                First = first;
                Second = second;
                Third = third;
            }

            public T0 First { get; set; }

            public D Second { get; set; }

            public E Third { get; set; }

            #endregion
        }

        #endregion
    }
}
