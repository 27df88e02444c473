/*
 * Bridges the untyped IPermissionRequestProcessor interface to a typed IsGranted that subclasses
 * implement.
 */
namespace DevExpress.ExpressApp.Security {
	public abstract class PermissionRequestProcessorBase<ProcessorPermissionRequestType> : IPermissionRequestProcessor  where ProcessorPermissionRequestType:class, IPermissionRequest {
		public abstract bool IsGranted(ProcessorPermissionRequestType permissionRequest);
		bool IPermissionRequestProcessor.IsGranted(IPermissionRequest permissionRequest) {
			ProcessorPermissionRequestType typedRequest = permissionRequest as ProcessorPermissionRequestType;
			// A request of any other type makes the cast yield null and is denied instead of
			// throwing.
			return typedRequest != null && IsGranted(typedRequest);
		}
	}
}
