/*
 * Loads NextMD type definitions from XML elements into the inherited item collection, keyed by
 * TypeID, reporting failures by status code and stored message.
 */
using System;
using System.Xml;
using GalraNo.Core.Generics;

namespace GalraNo.NextMD.ClientObjects
{
    public class BRILELIXTypeConfigValueLoader : DynamicPropertyItemLoader
    {
        public BRILELIXTypeConfigValueLoader(): base()
        {
        }

        public override Int64 AppendNewItem(XmlElement elemNamedProc)
        {
            try
            {
                NextMDType dynTypeValue = new NextMDType(elemNamedProc);
                if (dynTypeValue != null)
                {
                    this.m_Items.Add(dynTypeValue.TypeID, dynTypeValue);
                }
            }
            catch (Exception excp)
            {
                this.m_LastErrorMessage = excp.Message;
                // An exception from parsing or adding the item returns -1, with its message kept
                // for the caller; success returns 0.
                return -1;
            }

            return 0;
        }


    }
}
