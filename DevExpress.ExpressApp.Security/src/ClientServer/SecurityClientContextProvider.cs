/*
 * Declares two client-server security types. DelayedPermissionsProvider only holds a settable
 * permission dictionary. SecuredSessionObjectLayer passes the parent session, commit mode, rules
 * and custom context on to its base layer. It also keeps the rule provider itself and an opt-in
 * flag, so derived code can read the provider and the base class can read the flag through its
 * overridden property.
 */
using System.Security.Principal;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Xpo;
using DevExpress.ExpressApp.Security;
using DevExpress.Xpo;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp.Security.ClientServer;
using DevExpress.ExpressApp.DC;
namespace DevExpress.ExpressApp.Security.ClientServer {
    /// <summary>
    /// Permissions start as null until a caller assigns them.
    /// </summary>
    public class DelayedPermissionsProvider {
        public IPermissionDictionary Permissions { get; set; }
    }
}
namespace DevExpress.ExpressApp.Security.ClientServer {
	public class SecuredSessionObjectLayer : SessionObjectLayer {
		private bool allowICommandChannelDoWithSecurityContext;
		public ISecurityRuleProvider SecurityRuleProvider {
			get {
				return securityRuleProvider;
			}
		}
		/// <summary>
		/// The provider is passed to the base constructor and also stored here, because the
		/// SecurityRuleProvider property reads this class's own field.
		/// </summary>
		public SecuredSessionObjectLayer(bool allowICommandChannelDoWithSecurityContext, Session parentSession, bool throughCommitMode, IGenericSecurityRule genericSecurityRule, ISecurityRuleProvider securityRuleProvider, object securityCustomContext)
			: base(parentSession, throughCommitMode, genericSecurityRule, securityRuleProvider, securityCustomContext) {
			this.securityRuleProvider = securityRuleProvider;
			this.allowICommandChannelDoWithSecurityContext = allowICommandChannelDoWithSecurityContext;
		}
		ISecurityRuleProvider securityRuleProvider;
		/// <summary>
		/// Returns the constructor argument unchanged; the layer never changes it after
		/// construction.
		/// </summary>
		protected override bool AllowICommandChannelDoWithSecurityContext {
			get {
				return allowICommandChannelDoWithSecurityContext;
			}
		}
	}
}
