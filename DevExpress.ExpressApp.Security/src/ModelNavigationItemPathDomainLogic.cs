/*
 * Supplies ItemPath for IModelNavigationItemPath nodes as domain logic, returning the node's model
 * path after casting it to ModelNode.
 */
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Model.Core;

namespace DevExpress.ExpressApp.Security {
    [DomainLogic(typeof(IModelNavigationItemPath))]
    public static class ModelNavigationItemPathDomainLogic {
        public static string Get_ItemPath(IModelNavigationItemPath item) {
            return ((ModelNode)item).Path;
        }
    }    
}
