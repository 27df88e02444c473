/*
 * Event arguments that start with a list holding the single permission request passed in; handlers
 * can add requests to it and mark the event handled.
 */
using System.Collections.Generic;
using System.ComponentModel;
namespace DevExpress.ExpressApp.Security.ClientServer {
    public class CustomGetBatchRequestsEventArgs : HandledEventArgs {
        private List<IPermissionRequest> requestList = new List<IPermissionRequest>();
        /// <summary>
        /// The list is never null: it always begins with this one request, even when that request
        /// is null.
        /// </summary>
        public CustomGetBatchRequestsEventArgs(IPermissionRequest permissionRequest) {
            requestList.Add(permissionRequest);
        }
        public List<IPermissionRequest> RequestList {
            get { return requestList; }
        }
    }
}
