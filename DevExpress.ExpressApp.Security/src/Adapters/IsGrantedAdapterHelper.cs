/*
 * Builds string keys that identify a permission check (type, operation, target object handle,
 * member) and assembles the batch of serializable permission requests to send for one object. The
 * object-space overload of GetRequestHashCode turns the target into a handle and delegates to the
 * string overload. RealObjectSecurityAdapterBase uses that overload as its request-cache key.
 * CreateSerializablePermissionRequest adds type-level requests for every operation and, for
 * secured types, Read and Write requests for each visible property, so related answers travel
 * together. GetPermissionProviderObjectSpace picks the provider that registers the user type and
 * opens an object space on it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Security.ClientServer;
namespace DevExpress.ExpressApp.Security.Adapters {
    public static class IsGrantedAdapterHelper {
        public static string GetRequestHashCode(IObjectSpace objectSpace, Type objectType, object targetObject, string memberName, string operation) {
            string targetObjectHandle;
            // A string target is taken to already be a handle and is used unchanged; a null target
            // or a missing object space becomes the literal "null".
            if (targetObject is string) {
                targetObjectHandle = (string)targetObject;
            }
            else {
                targetObjectHandle = targetObject == null || objectSpace == null ? "null" : objectSpace.GetObjectHandle(targetObject); 
            }
            return GetRequestHashCode(objectType, targetObjectHandle, memberName, operation);
        }
        public static string UpdateHashCodeWithObjectSpace(object hashCode, IObjectSpace objectSpace) {
            string result = hashCode.ToString();
            // While the object space has unsaved changes, its instance hash code is appended, so a
            // key from a modified space differs from the same request made elsewhere.
            if(objectSpace.IsModified) {
                result = result + objectSpace.GetHashCode();
            }
            return result;
        }
        /// <summary>
        /// Each part is quoted and null or empty parts read "null", so null and "" give the same
        /// key; for example, type MyApp.Contact, operation Write, no target and member Name give
        /// 'MyApp.Contact' - 'Write' - 'null' - 'Name'.
        /// </summary>
        public static string GetRequestHashCode(Type objectType, string targetObjectHandle, string memberName, string operation) {
            StringBuilder builder = new StringBuilder();
            builder.Append("'");
            builder.Append(objectType.FullName == null || objectType.FullName == "" ? "null" : objectType.FullName);
            builder.Append("' - '");
            builder.Append(operation == null || operation == "" ? "null" : operation);
            builder.Append("' - '");
            builder.Append(targetObjectHandle == null || targetObjectHandle == "" ? "null" : targetObjectHandle);
            builder.Append("' - '");
            builder.Append(memberName == null || memberName == "" ? "null" : memberName);
            builder.Append("'");
            return builder.ToString();
        }
        public static IList<SerializablePermissionRequest> CreateSerializablePermissionRequest(IObjectSpace objectSpace, Type objectType, object targetObject, string memberName, string operation) {
            // The handle stays null, not "null", when there is no target; a non-null target needs
            // a non-null object space here.
            string targetObjectHandle = targetObject == null ? null : objectSpace.GetObjectHandle(targetObject);
            SerializablePermissionRequest correctPermissionRequest = new SerializablePermissionRequest(objectType, memberName, targetObjectHandle, operation);
            List<SerializablePermissionRequest> result = new List<SerializablePermissionRequest>();
            string operationsWithoutMemberName = "Read;Write;Delete;Navigate;Create";
            foreach(string operationStr in operationsWithoutMemberName.Split(';')) {
                string item = operationStr.Trim();
                SerializablePermissionRequest request = new SerializablePermissionRequest(objectType, null, targetObjectHandle, item);
                // Both keys are built with the same argument order, so a type-level entry is
                // dropped only when it matches the requested operation with no member name, for
                // example memberName null and operation "Read"; the requested one is then appended
                // below.
                if(GetRequestHashCode(objectType, null, targetObjectHandle, item) != GetRequestHashCode(objectType, memberName, targetObjectHandle, operation)) {
                    result.Add(request);
                }
            }
            ITypeInfo typeInfo = XafTypesInfo.Instance.FindTypeInfo(objectType);
            // Property-level requests are only built for types the security strategy treats as
            // secured.
            if(typeInfo != null && SecurityStrategy.IsSecuredType(typeInfo.Type)) {
                IList<string> handledMembers = new List<string>();
                foreach(IMemberInfo member in typeInfo.Members) {
                    // handledMembers keeps a name seen more than once in Members from producing
                    // duplicate Read and Write pairs.
                    if(member.IsVisible && member.IsProperty && !handledMembers.Contains(member.Name)) {
                        SerializablePermissionRequest memberReadPermissionRequest = new SerializablePermissionRequest(objectType, member.Name, targetObjectHandle, "Read");
                        result.Add(memberReadPermissionRequest);
                        SerializablePermissionRequest memberWritePermissionRequest = new SerializablePermissionRequest(objectType, member.Name, targetObjectHandle, "Write");
                        result.Add(memberWritePermissionRequest);
                        handledMembers.Add(member.Name);
                    }
                }
            }
            // The requested permission is appended only if no entry already has the same member,
            // type, operation and handle, so it appears exactly once.
            if(!result.Any(p => { return EqualsSerializablePermissionRequest(p, correctPermissionRequest); })) {
                result.Add(correctPermissionRequest);
            }
            return result;
        }
        /// <summary>
        /// Compares only the four request fields, with string equality for the member, operation
        /// and handle.
        /// </summary>
        public static bool EqualsSerializablePermissionRequest(SerializablePermissionRequest left, SerializablePermissionRequest right) {
            bool result = true;
            result &= (left.MemberName == right.MemberName);
            result &= (left.ObjectType == right.ObjectType);
            result &= (left.Operation == right.Operation);
            result &= (left.TargetObjectHandle == right.TargetObjectHandle);
            return result;
        }
        public static IObjectSpace GetPermissionProviderObjectSpace(IEnumerable<IObjectSpaceProvider> objectSpaceProviders, Type userType) {
            IObjectSpaceProvider objectSpaceProvider = null;
            // The first provider whose entity store registers the original form of userType wins;
            // if none does, null is returned.
            foreach(IObjectSpaceProvider provider in objectSpaceProviders) {
                Type originalUserType = provider.EntityStore.GetOriginalType(userType);
                if (originalUserType != null && provider.EntityStore.RegisteredEntities.Contains(originalUserType)) {
                    objectSpaceProvider = provider;
                    break;
                }
            }
            IObjectSpace objectSpace = null;
            if (objectSpaceProvider is SecuredObjectSpaceProvider) {
                SecuredObjectSpaceProvider securedObjectSpaceProvider = (SecuredObjectSpaceProvider)objectSpaceProvider;
                // For a secured provider, a new XPObjectSpace is created over its types info and
                // data layer with a UnitOfWork factory, rather than calling its CreateObjectSpace.
                objectSpace = new DevExpress.ExpressApp.Xpo.XPObjectSpace(securedObjectSpaceProvider.TypesInfo, securedObjectSpaceProvider.XpoTypeInfoSource, delegate() { return new DevExpress.Xpo.UnitOfWork(securedObjectSpaceProvider.DataLayer); });
            }
            else if (objectSpaceProvider != null) {
                objectSpace = objectSpaceProvider.CreateObjectSpace();
            }
            return objectSpace;
        }
    }
}
