/*
 * Tests GuiPermissionsMediator against Rhino Mocks mocks of the permissions engine and two
 * holding-tank menus. SetUp builds a new mediator around the mocked engine before each test. Each
 * test then adds or removes listeners, pushes a one-message selection through NewMessageSelection,
 * and checks which menus received SetMenuState and that the engine was asked to build the state. A
 * separate test covers constructing the mediator with a null engine.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Permissions
{
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.Workflow;
    using GalraNo.Interfaces.QueueManager.Permissions;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    internal class TestGuiPermissionsMediator
    {
        private GuiPermissionsMediator sut;
        private IGuiPermissionsEngine permissionsEngine;
        private IHoldingTankMenu listener1;
        private IHoldingTankMenu listener2;

        [SetUp]
        public void SetUp()
        {
            // GenerateMock returns a mock that records calls; no return value is configured for
            // CreateMenuState, so the assertions below check only that SetMenuState was called,
            // matching any argument.
            permissionsEngine = MockRepository.GenerateMock<IGuiPermissionsEngine>();
            listener1 = MockRepository.GenerateMock<IHoldingTankMenu>();
            listener2 = MockRepository.GenerateMock<IHoldingTankMenu>();
            sut = new GuiPermissionsMediator(permissionsEngine);
        }

        [Test]
        public void Test_Add_Listener()
        {
            sut.AddListener(listener1);
            sut.NewMessageSelection(new System.Collections.Generic.List<Contracts.Core.IMessage>() { MessageTestHelper.GetAllergyMessageWithIRem() });

            listener1.AssertWasCalled(x => x.SetMenuState(Arg<HoldingTankMenuState>.Is.Anything));            
        }

        [Test]
        public void Test_Remove_Listener()
        {
            sut.AddListener(listener1);
            sut.RemoveListener(listener1);
            sut.NewMessageSelection(new System.Collections.Generic.List<Contracts.Core.IMessage>() { MessageTestHelper.GetAllergyMessageWithIRem() });

            // After RemoveListener the menu must get no SetMenuState call at all, so a listener
            // still registered would fail this.
            listener1.AssertWasNotCalled(x => x.SetMenuState(Arg<HoldingTankMenuState>.Is.Anything));
        }

        [Test]
        public void Test_Multiple_Listener_Broadcast()
        {
            var selection = new System.Collections.Generic.List<Contracts.Core.IMessage>() { MessageTestHelper.GetAllergyMessageWithIRem() };
            sut.AddListener(listener1);
            sut.AddListener(listener2);
            sut.NewMessageSelection(selection);

            listener1.AssertWasCalled(x => x.SetMenuState(Arg<HoldingTankMenuState>.Is.Anything));
            listener2.AssertWasCalled(x => x.SetMenuState(Arg<HoldingTankMenuState>.Is.Anything));
            // The engine must receive the same list that was passed to NewMessageSelection, paired
            // with any IUserPermissions value.
            permissionsEngine.AssertWasCalled(x => x.CreateMenuState(selection, Arg<IUserPermissions>.Is.Anything));
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void TestNullArgumentException()
        {
            // The ExpectedException attribute makes the test pass only if this constructor throws
            // ArgumentNullException.
            sut = new GuiPermissionsMediator(null);
        }
    }
}
