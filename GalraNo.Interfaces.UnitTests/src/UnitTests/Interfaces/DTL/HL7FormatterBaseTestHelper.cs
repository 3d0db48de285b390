/*
 * Gives tests a class they can build from HL7FormatterBase, with public wrappers that forward to
 * its Setup and FormatAndReturnPV1FieldsIfAppropriate members.
 */
using Dravonix.Symphonia3;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
       
    /// <summary>
    /// Provides a class that derives from the abstract class being tested.
    /// </summary>
    public class HL7FormatterBaseTestHelper:HL7FormatterBase
    {
        public HL7FormatterBaseTestHelper(AgentInfo agentInfo):base(agentInfo)
        {}
		
        
        #region //Overrides
        
        /// <summary>
        /// Left empty, so calling Format on this helper formats nothing.
        /// </summary>
        public override void Format(IMessageElement hl7Root,EZiREM xmlRoot)
        {
        }
            #endregion
          
          #region //TestHelperMethods
          
        
        public void SetUp(IMessageElement hl7Root,EZiREM xmlRoot)
        {
            base.Setup(hl7Root,xmlRoot);
            
        }
        /// <summary>
        /// Forwards the flag unchanged and returns whatever the base method returns.
        /// </summary>
        public IMessageElement TestFormatAndReturnPV1FieldsIfAppropriate(bool messageContainsAnEncounter)
        {
            return base.FormatAndReturnPV1FieldsIfAppropriate(messageContainsAnEncounter);
        }

          #endregion
        
    }
}
