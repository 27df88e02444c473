/*
 * Answers navigation requests by asking the wrapped processor whether "Navigate" is granted on the
 * target type and object. The request carries no member name and an evaluator over the request's
 * object space.
 */
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Utils;
namespace DevExpress.ExpressApp.Security {
	public class RequestProcessorNavigationWrapper : IPermissionRequestProcessor {
		IPermissionRequestProcessor permissionRequestProcessor;
		public RequestProcessorNavigationWrapper(IPermissionRequestProcessor permissionRequestProcessor) {
			Guard.ArgumentNotNull(permissionRequestProcessor, "permissionRequestProcessor");
			this.permissionRequestProcessor = permissionRequestProcessor;
		}
		#region IPermissionRequestProcessor Members
		public bool IsGranted(IPermissionRequest permissionRequest) {
			NavigationPermissionRequest r = (NavigationPermissionRequest)permissionRequest;
			if (r.TargetType != null) {
				ServerPermissionRequest serverPermissionRequest = 
					new ServerPermissionRequest(r.TargetType, r.TargetObject, null, "Navigate", new SecurityExpressionEvaluator(r.ObjectSpace));
				return permissionRequestProcessor.IsGranted(serverPermissionRequest);
			}
			// A request with no target type is granted without asking the wrapped processor.
			return true;
		}
		#endregion
	}
}
