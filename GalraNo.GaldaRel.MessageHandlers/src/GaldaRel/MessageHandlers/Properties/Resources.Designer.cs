namespace GalraNo.GaldaRel.MessageHandlers.Properties {
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Resources {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;
        internal Resources() {
        }
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("GalraNo.GaldaRel.MessageHandlers.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static string MailAccountLocked {
            get {
                return ResourceManager.GetString("MailAccountLocked", resourceCulture);
            }
        }

        internal static string MailAccountLockedPermanent {
            get {
                return ResourceManager.GetString("MailAccountLockedPermanent", resourceCulture);
            }
        }

        internal static string MailAccountUnlocked {
            get {
                return ResourceManager.GetString("MailAccountUnlocked", resourceCulture);
            }
        }

        internal static string MailAppendEnrollmentAccount {
            get {
                return ResourceManager.GetString("MailAppendEnrollmentAccount", resourceCulture);
            }
        }

        internal static string MailAppointmentReminder {
            get {
                return ResourceManager.GetString("MailAppointmentReminder", resourceCulture);
            }
        }

        internal static string MailAppointmentResponse {
            get {
                return ResourceManager.GetString("MailAppointmentResponse", resourceCulture);
            }
        }

        internal static string MailConnectionRestored {
            get {
                return ResourceManager.GetString("MailConnectionRestored", resourceCulture);
            }
        }

        internal static string MailDocumentUpload {
            get {
                return ResourceManager.GetString("MailDocumentUpload", resourceCulture);
            }
        }

        internal static string MailEnrollmentComplete {
            get {
                return ResourceManager.GetString("MailEnrollmentComplete", resourceCulture);
            }
        }

        internal static string MailFailedDocumentPushSubject {
            get {
                return ResourceManager.GetString("MailFailedDocumentPushSubject", resourceCulture);
            }
        }

        internal static string MailMedRenewalResponse {
            get {
                return ResourceManager.GetString("MailMedRenewalResponse", resourceCulture);
            }
        }

        internal static string MailNewCommunications {
            get {
                return ResourceManager.GetString("MailNewCommunications", resourceCulture);
            }
        }

        internal static string MailNewEnrollment {
            get {
                return ResourceManager.GetString("MailNewEnrollment", resourceCulture);
            }
        }

        internal static string MailNewIMHForm {
            get {
                return ResourceManager.GetString("MailNewIMHForm", resourceCulture);
            }
        }

        internal static string MailNewOnlineForms {
            get {
                return ResourceManager.GetString("MailNewOnlineForms", resourceCulture);
            }
        }

        internal static string MailOnlineStatement {
            get {
                return ResourceManager.GetString("MailOnlineStatement", resourceCulture);
            }
        }

        internal static string MailPatientReferral {
            get {
                return ResourceManager.GetString("MailPatientReferral", resourceCulture);
            }
        }

        internal static string MailReEnrollment {
            get {
                return ResourceManager.GetString("MailReEnrollment", resourceCulture);
            }
        }

        internal static string MailReferralReceived {
            get {
                return ResourceManager.GetString("MailReferralReceived", resourceCulture);
            }
        }

        internal static string MailResetPassword {
            get {
                return ResourceManager.GetString("MailResetPassword", resourceCulture);
            }
        }

        internal static string MailSendUserName {
            get {
                return ResourceManager.GetString("MailSendUserName", resourceCulture);
            }
        }

        internal static string MailTokenExpired {
            get {
                return ResourceManager.GetString("MailTokenExpired", resourceCulture);
            }
        }
    }
}
