/*
 * A dependency object holding two registered properties: an int that defaults to 1, and a ZTC. It
 * also carries a plain Level value and a Next reference that links instances into a chain. The
 * write-only G setter copies each property from a VQC only when that source reports a value.
 */
using System.Windows;

namespace A
{
    internal class JQC : DependencyObject
    {
        private int level;

        private JQC next;

        public static readonly DependencyProperty A = DependencyProperty.Register(JZC.B(10496), typeof(int), typeof(JQC), new PropertyMetadata(1));

        /// <summary>
        /// The default ZTC instance is created once at registration, so every JQC that never sets F
        /// shares that same object.
        /// </summary>
        public static readonly DependencyProperty B = DependencyProperty.Register(JZC.B(10517), typeof(ZTC), typeof(JQC), new PropertyMetadata(new ZTC()));

        public int E
        {
            get
            {
                return (int)GetValue(JQC.A);
            }
            set
            {
                SetValue(JQC.A, value);
            }
        }

        public ZTC F
        {
            get
            {
                return (ZTC)GetValue(JQC.B);
            }
            set
            {
                SetValue(JQC.B, value);
            }
        }

        public int Level
        {
            get
            {
                return level;
            }
            private set
            {
                level = value;
            }
        }

        public JQC Next
        {
            get
            {
                return next;
            }
            set
            {
                next = value;
            }
        }

        /// <summary>
        /// A null value is ignored. Each property is overwritten only when Z returns true, so a
        /// value the source does not supply keeps the current one; the starting values 1 and null
        /// are only the ref arguments.
        /// </summary>
        public VQC G
        {
            set
            {
                if (value == null)
                {
                    return;
                }
                else
                {
                    int num = 1;
                    if (value.Z<int>(JQC.A, ref num))
                    {
                        E = num;
                    }
                    
                    ZTC format = null;
                    if (value.Z<ZTC>(JQC.B, ref format))
                    {
                        F = format;
                    }
                }
            }
        }
    }
}
