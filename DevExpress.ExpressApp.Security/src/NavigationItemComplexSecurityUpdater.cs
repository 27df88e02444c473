/*
 * When a complex security system is active, adds Roles and Users navigation items under the
 * Default navigation group, pointing at the Role_ListView and User_ListView views. Each item is
 * added only when the group has no child with that id, so existing entries are kept.
 */
using System;
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Model.Core;
using DevExpress.ExpressApp.SystemModule;

namespace DevExpress.ExpressApp.Security {
    public class NavigationItemComplexSecurityUpdater : ModelNodesGeneratorUpdater<NavigationItemNodeGenerator> {
        public override void UpdateNode(ModelNode node) {
            // Nothing is added unless a Default node exists and SecuritySystem.Instance implements
            // ISecurityComplex.
            if (node["Default"] != null && SecuritySystem.Instance != null && SecuritySystem.Instance is ISecurityComplex) {
                IModelNavigationItem defaultItem = node["Default"] as IModelNavigationItem;
                if (defaultItem.Items["Role_ListView"] == null) {
                    IModelNavigationItem modelNavigationItem = defaultItem.AddNode<IModelNavigationItem>();
                    // The view is looked up by id in the application model's Views collection.
                    modelNavigationItem.View = node.Application.Views["Role_ListView"];
                    modelNavigationItem.Caption = "Roles";
                    modelNavigationItem.ImageName = "BO_Role";
                    modelNavigationItem.Index = -1;
                }
                if (defaultItem.Items["User_ListView"] == null) {
                    IModelNavigationItem modelNavigationItem = defaultItem.AddNode<IModelNavigationItem>();
                    modelNavigationItem.View = node.Application.Views["User_ListView"];
                    modelNavigationItem.Caption = "Users";
                    modelNavigationItem.ImageName = "BO_User";
                    // Both added items get the same negative index, -1.
                    modelNavigationItem.Index = -1;
                }
            }
        }
    }
}
