/*
 * Turns a client PermissionRequest into a ServerPermissionRequest for the wrapped processor. The
 * expression evaluator runs over the request's object space or, if the request has none, the
 * wrapper's own. A data-view record is first swapped for its real object in a real object space
 * from IsGrantedAdapter. Both are cached per request space and then per record. A Disposed handler
 * on that space, or on its parent for a nested space, disposes the cached real spaces and drops
 * the cache entry.
 */
using System;
using System.Collections.Generic;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Security.Adapters;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security {
	public class PermissionRequestProcessorWrapper: IPermissionRequestProcessor {
		private class RealObjectContainer {
			public IObjectSpace RealObjectSpace { get; set; }
			public object RealObject { get; set; }
		}
		private IPermissionRequestProcessor requestProcessor;
		private IObjectSpace objectSpace;
		/// <summary>
		/// The outer key is the request object space and the inner key is the record. The value
		/// holds the real object space and real object built for that record.
		/// </summary>
		private Dictionary<object, Dictionary<object, RealObjectContainer>> realObjectDictionary = new Dictionary<object, Dictionary<object, RealObjectContainer>>();
		public PermissionRequestProcessorWrapper(IPermissionRequestProcessor requestProcessor, IObjectSpace objectSpace) {
			Guard.ArgumentNotNull(requestProcessor, "requestProcessor");
			Guard.ArgumentNotNull(objectSpace, "objectSpace");
			this.requestProcessor = requestProcessor;
			this.objectSpace = objectSpace;
		}
		public bool IsGranted(IPermissionRequest permissionRequest) {
			Guard.ArgumentNotNull(permissionRequest, "permissionRequest");
			PermissionRequest request = (PermissionRequest)permissionRequest;
			object targetObject = null;
			IObjectSpace requestObjectSpace = request.ObjectSpace != null ? request.ObjectSpace : objectSpace;
			// A new object, or a request with no object space, is sent with a null target object.
			if ((requestObjectSpace != null) && (request.TargetObject != null) && !requestObjectSpace.IsNewObject(request.TargetObject)) {
				targetObject = request.TargetObject;
				// Only a data-view record that is not an instant-feedback record reaches the else
				// branch and is swapped for its real object. Any other object is sent as it is.
				if (!(targetObject is XafDataViewRecord && !(targetObject is XafInstantFeedbackRecord))) {
				}
				else {
					EventHandler realObjectSpaceDisposed = null;
					{
						Dictionary<object, RealObjectContainer> realObjectContainerDictionary;
						RealObjectContainer realObjectContainer = null;
						if (!realObjectDictionary.TryGetValue(requestObjectSpace, out realObjectContainerDictionary)) {
							realObjectContainerDictionary = new Dictionary<object, RealObjectContainer>();
							realObjectDictionary.Add(requestObjectSpace, realObjectContainerDictionary);
							// Captured so the handler removes this space's cache entry even when
							// it is attached to the parent space.
							IObjectSpace disposedObjectSpace = requestObjectSpace;
							IObjectSpace objectSpaceToCreateDisposeHandler = requestObjectSpace;
							if (requestObjectSpace is INestedObjectSpace) {
								objectSpaceToCreateDisposeHandler = ((INestedObjectSpace)requestObjectSpace).ParentObjectSpace;
							}
							if (realObjectSpaceDisposed == null) {
								realObjectSpaceDisposed = delegate(object s, EventArgs e) {
									// Disposes the real object space of every record of this
									// request space, skipping the sender and those already disposed,
									// and drops the space's cache entry.
									foreach (RealObjectContainer container in realObjectContainerDictionary.Values) {
										if ((s != container.RealObjectSpace) && !container.RealObjectSpace.IsDisposed) {
											container.RealObjectSpace.Dispose();
										}
									}
									realObjectDictionary.Remove(disposedObjectSpace);
								};
							}
							objectSpaceToCreateDisposeHandler.Disposed += realObjectSpaceDisposed;
						}
						// Built once per record and reused, so repeated checks on the same record
						// don't request a new real object space.
						if (!realObjectContainerDictionary.TryGetValue(targetObject, out realObjectContainer)) {
							realObjectContainer = new RealObjectContainer();
							realObjectContainer.RealObjectSpace = IsGrantedAdapter.GetRealObjectSpace(requestObjectSpace);
							realObjectContainer.RealObject = IsGrantedAdapter.GetRealObject(targetObject, realObjectContainer.RealObjectSpace);
							realObjectContainerDictionary.Add(targetObject, realObjectContainer);
						}
						// From here on, both the evaluator and the target refer to the real object
						// space and real object.
						requestObjectSpace = realObjectContainer.RealObjectSpace;
						targetObject = realObjectContainer.RealObject;
					}
				}
			}
			ServerPermissionRequest serverPermissionRequest = new ServerPermissionRequest(request.ObjectType, targetObject, request.MemberName, request.Operation, new SecurityExpressionEvaluator(requestObjectSpace));
			return requestProcessor.IsGranted(serverPermissionRequest);
		}
	}
}
