/*
 * Supplies the XPO security rule objects. Both GetRule methods ignore the class info and return a
 * single instance chosen at construction. The (dic, security) constructor picks logging wrappers
 * when SecurityStrategy.TraceLevel is not Off, and plain rules otherwise.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using DevExpress.ExpressApp.MiddleTier;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo;
using DevExpress.ExpressApp.Security;
using DevExpress.ExpressApp.Security.ClientServer;
namespace DevExpress.ExpressApp.Security {
    public class SecurityRuleProvider : ISecurityRuleProvider, ISecurityRuleProvider2 {
        /// <summary>
        /// Read on every Enabled access, so changing this static field affects all providers at
        /// once, including ones already built.
        /// </summary>
        public static bool EnabledSecurityRuleProvider2 = true;
        public readonly ISecurityRule securityRule;
        public readonly DevExpress.Xpo.ISecurityRule2 securityRule2;
        /// <summary>
        /// Only securityRule is set here; securityRule2 stays null, so
        /// ISecurityRuleProvider2.GetRule returns null for providers built this way.
        /// </summary>
        public SecurityRuleProvider(ISecurityRule securityRule) {
            this.securityRule = securityRule;
        }
        public SecurityRuleProvider(XPDictionary dic, ISelectDataSecurity security) {
            LoggerHelper.CheckModeAndRegistryLogger();
            if(SecurityStrategy.TraceLevel != TraceLevel.Off) {
                // Each wrapper gets its own FilterLogger over the shared Logger.Instance, with its
                // level converted from TraceLevel.
                this.securityRule = new SecurityRuleLogger(dic, security, new FilterLogger(MiddleTier.Logger.ConvertToLogLevel(SecurityStrategy.TraceLevel), MiddleTier.Logger.Instance),null);
                this.securityRule2 = new SecurityRule2Logger(dic, security, new FilterLogger(MiddleTier.Logger.ConvertToLogLevel(SecurityStrategy.TraceLevel), MiddleTier.Logger.Instance));
            } else {
                this.securityRule = new SecurityRule(dic, security,null);
                this.securityRule2 =new DevExpress.ExpressApp.Security.ClientServer.SecurityRule2(dic, security);
            }
        }
        public ISecurityRule GetRule(XPClassInfo classInfo) {
            return securityRule;
        }
        ISecurityRule2 ISecurityRuleProvider2.GetRule(XPClassInfo classInfo) {
            return securityRule2;
        }
        bool ISecurityRuleProvider2.Enabled {
            get { return EnabledSecurityRuleProvider2; }
        }
    }
}
