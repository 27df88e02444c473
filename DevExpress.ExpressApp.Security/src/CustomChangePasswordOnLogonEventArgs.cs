/*
 * Carries the change-password-on-logon parameters and the application to event handlers, which can
 * report through the inherited Handled flag that they dealt with the event.
 */
using System.ComponentModel;
using DevExpress.ExpressApp;

namespace DevExpress.ExpressApp.Security {
    public class CustomChangePasswordOnLogonEventArgs : HandledEventArgs {
        public CustomChangePasswordOnLogonEventArgs(ChangePasswordOnLogonParameters logonPasswordParameters, XafApplication application) {
            this.LogonPasswordParameters = logonPasswordParameters;
            this.Application = application;
        }

        /// <summary>
        /// Both properties are assigned only in the constructor and have private setters.
        /// </summary>
        public ChangePasswordOnLogonParameters LogonPasswordParameters { get; private set; }

        public XafApplication Application { get; private set; }
    }
}
