using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Alphanumeric text; base of the numeric strings (n).
    /// </summary>
    internal class an : SchemaString
    {
        internal an()
        {
        }

        internal an(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Mandatory alphanumeric text; base of the mandatory numeric strings (nM).
    /// </summary>
    internal class anM : SchemaString
    {
        internal anM()
        {
        }

        internal anM(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal anM(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 10 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__10 : SchemaString
    {
        internal an__10()
        {
        }

        internal an__10(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__10(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 100 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__100 : SchemaString
    {
        internal an__100()
        {
        }

        internal an__100(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__100(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 105 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__105M : SchemaString
    {
        internal an__105M()
        {
        }

        internal an__105M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__105M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 11 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__11 : SchemaString
    {
        internal an__11()
        {
        }

        internal an__11(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__11(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 14 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__14 : SchemaString
    {
        internal an__14()
        {
        }

        internal an__14(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__14(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 140 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__140 : SchemaString
    {
        internal an__140()
        {
        }

        internal an__140(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__140(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 140 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__140M : SchemaString
    {
        internal an__140M()
        {
        }

        internal an__140M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__140M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 15 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__15 : SchemaString
    {
        internal an__15()
        {
        }

        internal an__15(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__15(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 15 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__15M : SchemaString
    {
        internal an__15M()
        {
        }

        internal an__15M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__15M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 17 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__17 : SchemaString
    {
        internal an__17()
        {
        }

        internal an__17(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__17(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 17 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__17M : SchemaString
    {
        internal an__17M()
        {
        }

        internal an__17M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__17M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 19 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__19 : SchemaString
    {
        internal an__19()
        {
        }

        internal an__19(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__19(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 19 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__19M : SchemaString
    {
        internal an__19M()
        {
        }

        internal an__19M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__19M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 210 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__210 : SchemaString
    {
        internal an__210()
        {
        }

        internal an__210(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__210(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 255 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__255M : SchemaString
    {
        internal an__255M()
        {
        }

        internal an__255M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__255M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 3 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__3 : SchemaString
    {
        internal an__3()
        {
        }

        internal an__3(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__3(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 35 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__35M : SchemaString
    {
        internal an__35M()
        {
        }

        internal an__35M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__35M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 50 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__50 : SchemaString
    {
        internal an__50()
        {
        }

        internal an__50(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__50(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 50 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__50M : SchemaString
    {
        internal an__50M()
        {
        }

        internal an__50M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__50M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 6 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__6 : SchemaString
    {
        internal an__6()
        {
        }

        internal an__6(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__6(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 70 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__70 : SchemaString
    {
        internal an__70()
        {
        }

        internal an__70(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__70(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 80 characters; like an__35, no check is made here.
    /// </summary>
    internal class an__80 : SchemaString
    {
        internal an__80()
        {
        }

        internal an__80(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__80(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }

    /// <summary>
    /// Alphanumeric text of up to 80 characters, mandatory; like an__35, no check is made here.
    /// </summary>
    internal class an__80M : SchemaString
    {
        internal an__80M()
        {
        }

        internal an__80M(string newValue)
            : base(newValue)
        {
            Validate();
        }

        internal an__80M(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal void Validate()
        {
        }
    }
}
