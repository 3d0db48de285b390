    /*
     * Holds one lazily created, process-wide session object with the logged-on user and the
     * selection, permission and audit collaborators used by the holding tank screens. The
     * six-argument Logon checks and stores the collaborators. The one-argument Logon creates
     * default instances, passes them through, then copies the user's permissions into both
     * permission mediators and registers each one with its matching selection mediator. Logoff
     * only forwards to the auditor and leaves every property as it was. All properties are public
     * and settable, so any code holding Instance shares and can replace this state.
     */
    using GalraNo.Interfaces.QueueManager.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Permissions;

    namespace GalraNo.Interfaces.QueueManager.HoldingTankApplication
    {
        public class UserSession : IUserSession
        {        
            /// <summary>
            /// Guards creation of the shared instance, so concurrent first reads of Instance create
            /// only one object.
            /// </summary>
            private static readonly object padlock = new object();
            private static UserSession instance;
            public static UserSession Instance
            {
                get
                {                
                    // The lock is taken on every read, not only the first, so the null check and
                    // the assignment cannot interleave between threads.
                    lock(UserSession.padlock)
                    {
                        if (UserSession.instance == null)
                        {
                            UserSession.instance = new UserSession();
                        }
                    }
                    return UserSession.instance;
                }
            }

            public IMessageSelectionMediator<IMessage> MessageSelectionMediator { get; set; }
            public IMessageSelectionMediator<IBatch>   BatchSelectionMediator   { get; set; }
            public IUser                               User                     { get; set; }
            public IBatchGuiPermissionsMediator        BatchPermissionsMediator { get; set; }
            public IGuiPermissionsMediator             GuiPermissionsMediator   { get; set; }
            public IAuditor                            Auditor                  { get; set; }


            public void Logon(IUser user)
            {
                // The default collaborators are stored by the overload below before the wiring
                // that follows, because the steps below read them back through the properties.
                this.Logon(user, 
                            new MessageSelectionMediator(), 
                            new GuiPermissionsMediator(),
                            new NGAuditor(),
                            new BatchSelectionMediator(),
                            new BatchGuiPermissionsMediator());

                // Both permission mediators get the same permission object taken from the user.
                GuiPermissionsMediator.UserPermissions = user.Permissions;
                BatchPermissionsMediator.UserPermissions = user.Permissions;

                // Message selection feeds the GUI permissions mediator, and batch selection feeds
                // the batch permissions mediator; the two pairs are kept separate.
                MessageSelectionMediator.AddSelectionListener(this.GuiPermissionsMediator);
                BatchSelectionMediator.AddSelectionListener(this.BatchPermissionsMediator);
            }

            /// <summary>
            /// This overload only validates and assigns. It sets no permissions and registers no
            /// listeners, so a caller using it directly must do that wiring itself.
            /// </summary>
            public void Logon(IUser user, 
                              IMessageSelectionMediator<IMessage> selectionMediator, 
                              IGuiPermissionsMediator guiPermissionsMediator,
                              IAuditor auditor,
                              IMessageSelectionMediator<IBatch>       batchSelectionMediator,
                              IBatchGuiPermissionsMediator      batchGuiPermissionsMediator)
            {
                // Every argument is checked before any property is assigned, so a null argument
                // throws and leaves the previous session state unchanged.
                if (user == null)
                    throw new System.ArgumentNullException("User");

                if (selectionMediator == null)
                    throw new System.ArgumentNullException("MessageSelectionMediator");

                if (guiPermissionsMediator == null)
                    throw new System.ArgumentNullException("GuiPermissionsMediator");

                if (auditor == null)
                    throw new System.ArgumentNullException("Auditor");

                if (batchSelectionMediator == null)
                    throw new System.ArgumentNullException();

                if (batchGuiPermissionsMediator == null)
                    throw new System.ArgumentNullException("BatchGuiPermissionsMediator");

                this.User                    = user;                
                this.MessageSelectionMediator = selectionMediator;
                this.GuiPermissionsMediator   = guiPermissionsMediator;
                this.Auditor                  = auditor;
                this.BatchSelectionMediator   = batchSelectionMediator;
                this.BatchPermissionsMediator = batchGuiPermissionsMediator;
            }

            public void Logoff()
            {
                // Auditor stays null until a Logon has run, so Logoff before any Logon does
                // nothing.
                if (this.Auditor != null)
                {
                    this.Auditor.Logoff();
                }
            }
        }
    }
