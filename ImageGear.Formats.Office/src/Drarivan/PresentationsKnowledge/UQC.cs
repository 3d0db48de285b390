/*
 * Two small mutable generic holders: a pair (SQC) and a triple (TQC) with read-write properties.
 * The parameterless constructors start every slot at its type's default, which is null for
 * reference types and zero for numbers. Reference-type values are stored as references, so changes
 * to those objects show through the holder.
 */
namespace Drarivan.PresentationsKnowledge
{
    internal class UQC
    {
        #region Nested Types

        internal class SQC<T0, T1>
        {
            public SQC()
            {
                First = default(T0);
                Second = default(T1);
            }
            public SQC(T0 value1, T1 value2)
            {
                First = value1;
                Second = value2;
            }

            /// <summary>
            /// Resets both slots to their defaults, the same state as the parameterless
            /// constructor; the triple has no such reset.
            /// </summary>
            public void Set()
            {
                First = default(T0);
                Second = default(T1);
            }

            #region Properties

            public T0 First
            {
                get { return m_1; }
                set { m_1 = value; }
            }

            public T1 Second
            {
                get { return m_2; }
                set { m_2 = value; }
            }

            #endregion Properties

            #region Fields

            private T0 m_1;
            private T1 m_2;

            #endregion Fields
        }

        /// <summary>
        /// Works the same way as SQC but with a third slot; its type parameters are named T0, D and
        /// E.
        /// </summary>
        internal class TQC<T0, D, E>
        {
            public TQC()
            {
                First = default(T0);
                Second = default(D);
                Third = default(E);
            }
            public TQC(T0 value1, D value2, E value3)
            {
                First = value1;
                Second = value2;
                Third = value3;
            }

            #region Properties

            public T0 First
            {
                get { return m_1; }
                set { m_1 = value; }
            }

            public D Second
            {
                get { return m_2; }
                set { m_2 = value; }
            }

            public E Third
            {
                get { return m_3; }
                set { m_3 = value; }
            }

            #endregion Properties

            #region Fields

            private T0 m_1;
            private D m_2;
            private E m_3;

            #endregion Fields
        }

        #endregion Nested Types
    }
}
