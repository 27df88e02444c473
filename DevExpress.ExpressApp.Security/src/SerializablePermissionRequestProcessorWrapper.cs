/*
 * Rebuilds a serializable permission request as a ServerPermissionRequest and returns the wrapped
 * processor's answer. The request's object and its expression evaluator both come from the
 * wrapper's object space.
 */
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Security.ClientServer;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security {
	public class SerializablePermissionRequestProcessorWrapper : IPermissionRequestProcessor {
		IPermissionRequestProcessor requestProcessor;
		IObjectSpace objectSpace;
		public SerializablePermissionRequestProcessorWrapper(IPermissionRequestProcessor requestProcessor, IObjectSpace objectSpace) {
			Guard.ArgumentNotNull(requestProcessor, "requestProcessor");
			Guard.ArgumentNotNull(objectSpace, "objectSpace");
			this.requestProcessor = requestProcessor;
			this.objectSpace = objectSpace;
		}
		#region IPermissionRequestProcessor Members
		public bool IsGranted(IPermissionRequest permissionRequest) {
			Guard.ArgumentNotNull(permissionRequest, "permissionRequest");
			SerializablePermissionRequest serializablePermissionRequest = (SerializablePermissionRequest)permissionRequest;
			// A null or empty handle sends the request with a null target object; otherwise the
			// object is loaded by its handle in the wrapper's object space.
			object targetObject = string.IsNullOrEmpty(serializablePermissionRequest.TargetObjectHandle) ? null : objectSpace.GetObjectByHandle(serializablePermissionRequest.TargetObjectHandle);
			// Object type, member name and operation are copied unchanged from the serializable
			// request.
			ServerPermissionRequest serverPermissionRequest = new ServerPermissionRequest(
				serializablePermissionRequest.ObjectType, 
				targetObject, 
				serializablePermissionRequest.MemberName, 
				serializablePermissionRequest.Operation, 
				new SecurityExpressionEvaluator(objectSpace));
			return requestProcessor.IsGranted(serverPermissionRequest);
		}
		#endregion
	}
}
