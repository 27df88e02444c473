/*
 * Supplies localized server log messages keyed by ServerLogMessagesId, loading them from the
 * ServerLogMessages resource embedded in this assembly.
 */
using System;
using DevExpress.ExpressApp.Localization;

namespace DevExpress.ExpressApp.Security {
    public class ServerDataLogLocalizer : XafResourceLocalizer<ServerLogMessagesId> {
        protected override DevExpress.ExpressApp.Localization.IXafResourceManagerParameters GetXafResourceManagerParameters() {
            return new XafResourceManagerParameters("ServerLog", "DevExpress.ExpressApp.Security.Resources.ServerLogMessages", String.Empty, GetType().Assembly);
        }
        /// <summary>
        /// One shared instance, created when the type initializes, backs Active; the public
        /// constructor still allows separate instances.
        /// </summary>
        static readonly ServerDataLogLocalizer localizer = new ServerDataLogLocalizer();
        public static ServerDataLogLocalizer Active {
            get { return localizer; }
        }
        public ServerDataLogLocalizer(): base() {
        }
    }
}
