/*
 * Localizer for server security log messages that is reached through one shared static instance.
 * The instance loads strings from a named resource set in this class's own assembly.
 */
using System;
using System.Reflection;
using System.Resources;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Localization;

namespace DevExpress.ExpressApp.Security
{
    public class ServerSecurityLogLocalizer : XafResourceLocalizer<ServerSecurityLogMessagesId>
    {
        /// <summary>
        /// Built once when the type is initialized, so every use of Active gets this same object.
        /// </summary>
        private static readonly ServerSecurityLogLocalizer localizer = new ServerSecurityLogLocalizer();

        protected override IXafResourceManagerParameters GetXafResourceManagerParameters()
        {
            // The resources are looked up in the assembly that defines this class, so the resource
            // file must be embedded there under this base name.
            return new XafResourceManagerParameters(
                "ServerLog", "DevExpress.ExpressApp.Security.Resources.ServerSecurityLogMessages", 
                String.Empty, typeof(ServerSecurityLogLocalizer).Assembly);
        }
        public static ServerSecurityLogLocalizer Active
        {
            get
            {
                return localizer;
            }
        }
    }
}
