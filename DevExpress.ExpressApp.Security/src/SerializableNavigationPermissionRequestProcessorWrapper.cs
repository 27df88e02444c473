/*
 * Rebuilds a serializable navigation request as a NavigationPermissionRequest tied to the
 * wrapper's object space. It then returns the wrapped processor's answer for that request
 * unchanged.
 */
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Security.ClientServer;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security {
	public class SerializableNavigationPermissionRequestProcessorWrapper : IPermissionRequestProcessor {
		IPermissionRequestProcessor requestProcessor;
		IObjectSpace objectSpace;
		public SerializableNavigationPermissionRequestProcessorWrapper(IPermissionRequestProcessor requestProcessor, IObjectSpace objectSpace) {
			Guard.ArgumentNotNull(requestProcessor, "requestProcessor");
			Guard.ArgumentNotNull(objectSpace,"objectSpace");
			this.requestProcessor = requestProcessor;
			this.objectSpace = objectSpace;
		}
		#region IPermissionRequestProcessor Members
		public bool IsGranted(IPermissionRequest permissionRequest) {
			Guard.ArgumentNotNull(permissionRequest, "permissionRequest");
			SerializableNavigationPermissionRequest serializableNavigationRequest = (SerializableNavigationPermissionRequest)permissionRequest;
			// The target object is found by its handle in the wrapper's object space. A null or
			// empty handle gives a null target object.
			object targetObject = string.IsNullOrEmpty(serializableNavigationRequest.TargetObjectHandle) ? null : objectSpace.GetObjectByHandle(serializableNavigationRequest.TargetObjectHandle);
			// The item path and object type are copied unchanged, and the wrapper's object space
			// goes with the rebuilt request.
			NavigationPermissionRequest serverNavigationRequest = new NavigationPermissionRequest(serializableNavigationRequest.ItemPath, serializableNavigationRequest.ObjectType, targetObject, objectSpace);
			return requestProcessor.IsGranted(serverNavigationRequest);
		}
		#endregion
	}
}
