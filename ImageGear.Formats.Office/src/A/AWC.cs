/*
 * Small generic value holders: YVC carries a pair through C and D, and ZVC carries a triple
 * through First, Second and Third. Both are plain mutable containers with no equality or
 * validation.
 */
namespace A
{
    internal class AWC
    {
        public AWC()
        {
        }

        /// <summary>
        /// Used as a width-height pair for the user page size. For example, a page of 800 by 600
        /// stores 800 in C and 600 in D.
        /// </summary>
        internal class YVC<T0, T1>
        {
            T0 first;
            T1 second;
            public YVC(T0 first, T1 second)
            {
                this.first = first;
                this.second = second;
            }
            public T0 C { get { return this.first; } set { this.first = value; } }
            public T1 D { get { return this.second; } set { this.second = value; } }
        }

        internal class ZVC<T0, T1, T2>
        {
            T0 first;
            T1 second;
            T2 third;
            public ZVC()
            {
                this.First = default(T0);
                this.Second = default(T1);
                this.Third = default(T2);
            }
            public ZVC(T0 first, T1 second, T2 third)
            {
                this.First = first;
                this.Second = second;
                this.Third = third;
            }
            public T0 First { get { return this.first; } set { this.first = value; } }
            public T1 Second { get { return this.second; } set { this.second = value; } }
            public T2 Third { get { return this.third; } set { this.third = value; } }
        }
    }
}
