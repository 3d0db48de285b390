/*
 * Creates mocked IMessage objects for queue manager tests, each answering only the properties a
 * test needs. Every builder follows the same pattern: GenerateMock, then Expect on a property
 * getter with Repeat.Any, so the value is returned on every read. Properties that were never set
 * up return their type's default value.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    class MessageTestHelper
    {
        public static IMessage GetMessage(Common.Purpose messageType)
        {
            // GenerateMock yields a dynamic mock, so reads of properties that were not set up,
            // such as State here, return defaults rather than failing.
            var message = MockRepository.GenerateMock<IMessage>();
            // Type is a string, so the code under test sees the enum member's name from ToString.
            // Repeat.Any lets the property be read any number of times without a call count being
            // enforced.
            message.Expect(x => x.Type).Return(messageType.ToString()).Repeat.Any();
            return message;
        }

        public static IMessage GetMessage(Common.QueueEntryState.State state)
        {
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.State).Return(state).Repeat.Any();
            return message;
        }

        public static IMessage GetMessage(string queueId, Common.QueueEntryState.State state)
        {
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.State).Return(state).Repeat.Any();
            message.Expect(x => x.QueueId).Return(queueId).Repeat.Any();
            return message;
        }

        public static IMessage GetMessage(Common.Purpose messageType, Common.QueueEntryState.State state)
        {
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.Type).Return(messageType.ToString()).Repeat.Any();
            message.Expect(x => x.State).Return(state).Repeat.Any();
            return message;
        }

        /// <summary>
        /// Lets a test supply its own ModifiedIREM text, including null or an empty string, paired
        /// with any Purpose member.
        /// </summary>
        public static IMessage GetMessage(Common.Purpose messageType, string modifiedIRem)
        {
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.Type).Return(messageType.ToString()).Repeat.Any();
            message.Expect(x => x.ModifiedIREM).Return(modifiedIRem).Repeat.Any();
            return message;
        }

        public static IMessage GetLabMessageWithIRem()
        {
            // The ModifiedIREM text is whatever ToString yields on the object IRemXDocumentHelper
            // builds. The three builders that follow differ only in that helper call and the
            // Purpose member.
            var xIRem = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.Type).Return(Common.Purpose.m_nPurposeLABS.ToString()).Repeat.Any();
            message.Expect(x => x.ModifiedIREM).Return(xIRem.ToString()).Repeat.Any();
            return message;
        }

        public static IMessage GetAllergyMessageWithIRem()
        {
            var xIRem = IRemXDocumentHelper.CreateAllergyIRem();
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.Type).Return(Common.Purpose.m_nPurposeALLERGIES.ToString()).Repeat.Any();
            message.Expect(x => x.ModifiedIREM).Return(xIRem.ToString()).Repeat.Any();
            return message;
        }

        public static IMessage GetMedicationMessageWithIRem()
        {
            var xIRem = IRemXDocumentHelper.CreateMedicationIRem();
            var message = MockRepository.GenerateMock<IMessage>();
            message.Expect(x => x.Type).Return(Common.Purpose.m_nPurposeMEDICATIONS.ToString()).Repeat.Any();
            message.Expect(x => x.ModifiedIREM).Return(xIRem.ToString()).Repeat.Any();
            return message;
        }
    }
}
