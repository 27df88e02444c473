/*
 * Defines security adapters that answer permission checks and cache each answer under a request
 * key. RealObjectSecurityAdapterBase reloads a persisted target from the object space returned by
 * GetRealObjectSpace before asking IRequestSecurity, so the check sees the stored object. The
 * lifetime manager drops an adapter from a shared dictionary when its object space refreshes,
 * rolls back or is disposed, and with it that adapter's cached answers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security.Adapters {
    public abstract class SecurityAdapterBase : ISecurityAdapter {
        /// <summary>
        /// Maps request keys from IsGrantedAdapterHelper to granted results for as long as this
        /// adapter instance lives.
        /// </summary>
        protected Dictionary<string, bool> requestCache = new Dictionary<string, bool>();
        public abstract bool IsGranted(IRequestSecurity requestSecurity, IObjectSpace objectSpace, Type objectType, object targetObject, string memberName, string operation, out bool handled);
    }
    public abstract class RealObjectSecurityAdapterBase : SecurityAdapterBase, ISupportPermissions, IRealObjectProvider {
        public IPermissionDictionary PermissionDictionary { get; set; }
        public abstract IObjectSpace GetRealObjectSpace(IObjectSpace objectSpace);
        public object GetRealObject(object targetObject, IObjectSpace realObjectSpace) {
            Guard.ArgumentNotNull(realObjectSpace, "realObjectSpace");
            return realObjectSpace.GetObject(targetObject);
        }
        public override bool IsGranted(IRequestSecurity requestSecurity, IObjectSpace objectSpace, Type objectType, object targetObject, string memberName, string operation, out bool handled) {
            // Not handled, so the caller can decide another way, when there is no object space or
            // the target belongs to a different one.
            if(objectSpace == null || (targetObject != null && !objectSpace.Contains(targetObject))) {
                handled = false;
                return false;
            }
            string requestHashCode = IsGrantedAdapterHelper.GetRequestHashCode(objectSpace, objectType, targetObject, memberName, operation);
            bool result = false;
            // Only a cache miss reaches the permission check; a hit returns the stored answer with
            // handled set to true.
            if(!requestCache.TryGetValue(requestHashCode, out result)) {
                object realObject = null;
                IObjectSpace realObjectSpace = objectSpace;
                // A new, unsaved object is checked with a null target against the given object
                // space, because the real object space has no copy of it.
                if(!objectSpace.IsNewObject(targetObject)) {
                    realObject = targetObject;
                    // Data-view and instant-feedback records are checked as they are, against the
                    // given object space, without being reloaded.
                    if(!(realObject is XafDataViewRecord) && !(realObject is XafInstantFeedbackRecord)) {
                        realObjectSpace = GetRealObjectSpace(objectSpace);
                        realObject = GetRealObject(targetObject, realObjectSpace);
                    }
                }
                IPermissionRequest permissionRequest = new ServerPermissionRequest(objectType, realObject, memberName, operation,
                    new SecurityExpressionEvaluator(realObjectSpace), PermissionDictionary);
                result = requestSecurity.IsGranted(permissionRequest);
                requestCache.Add(requestHashCode, result);
            }
            handled = true;
            return result;
        }
    }
    /// <summary>
    /// Ties one dictionary entry, keyed by scopeKey, to the state of one object space; nothing is
    /// subscribed until Start is called.
    /// </summary>
    public class SecurityAdapterDictionaryEntryLifetimeManager {
        private IObjectSpace objectSpace;
        private int scopeKey;
        private Dictionary<int, ISecurityAdapter> securityAdapterDictionary;
        internal void Start() {
            objectSpace.Refreshing += RemoveObject;
            objectSpace.RollingBack += RemoveObject;
            objectSpace.Disposed += RemoveObject;
        }
        /// <summary>
        /// Refreshing and RollingBack use cancelable event arguments and Disposed uses plain ones,
        /// so two handlers remove the same key.
        /// </summary>
        private void RemoveObject(object sender, System.ComponentModel.CancelEventArgs e) {
            securityAdapterDictionary.Remove(scopeKey);
        }
        private void RemoveObject(object sender, EventArgs e) {
            securityAdapterDictionary.Remove(scopeKey);
        }
        public SecurityAdapterDictionaryEntryLifetimeManager(IObjectSpace objectSpace, int scopeKey, Dictionary<int, ISecurityAdapter> securityAdapterDictionary) {
            this.objectSpace = objectSpace;
            this.scopeKey = scopeKey;
            this.securityAdapterDictionary = securityAdapterDictionary;
        }

    }

}
