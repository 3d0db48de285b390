using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces
{
    /// <summary>
    /// An act that may carry negationInd (observation, procedure, substance administration).
    /// </summary>
    internal interface INegatable
    {
        bool HasnegationInd();
        SchemaBoolean negationInd { get; }
    }

    /// <summary>
    /// A role that takes addr children.
    /// </summary>
    internal interface ICDAAddressProperties
    {
        AD Newaddr();
        void Addaddr(AD newValue);
    }

    /// <summary>
    /// An entity that takes name children.
    /// </summary>
    internal interface ICDANameProperties
    {
        EN Newname();
        void Addname(EN newValue);
    }

    /// <summary>
    /// A document that takes a code child.
    /// </summary>
    internal interface ICDACodeProperties
    {
        CE Newcode();
        void Addcode(CE newValue);
    }
}
