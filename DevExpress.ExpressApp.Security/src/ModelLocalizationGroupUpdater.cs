/*
 * Adds localization entries as model localization groups are generated: an ObjectAccess enum group
 * with default captions under Enums, and two caption items for the all-classes permission targets
 * under Security.
 */
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Model.Core;
using DevExpress.ExpressApp.Model.NodeGenerators;
using DevExpress.ExpressApp.Utils;

namespace DevExpress.ExpressApp.Security {
    public class ModelLocalizationGroupUpdater : ModelNodesGeneratorUpdater<ModelLocalizationGroupGenerator> {
        public override void UpdateNode(ModelNode node) {
            if (node.Id == "Enums") {
                // The null check keeps an existing ObjectAccess group, so its captions are not
                // regenerated and no second node with that id is added.
                if (node[typeof(ObjectAccess).FullName] == null) {
                    EnumDescriptor.GenerateDefaultCaptions(node.AddNode<IModelLocalizationGroup>(typeof(ObjectAccess).FullName), typeof(ObjectAccess), CompoundNameConvertStyle.OnlyFirstSubName);
                }
            }           
            if (node.Id == "Security") {
                IModelLocalizationItem allObjects = node.AddNode<IModelLocalizationItem>("AllBusinessClasses");
                // Both values come from caption strings held by
                // PermissionTargetBusinessClassListConverter.
                allObjects.Value = PermissionTargetBusinessClassListConverter.CommonBaseObjectTypeCaption;
                IModelLocalizationItem allPersistentObjects = node.AddNode<IModelLocalizationItem>("AllPersistentBusinessClasses");
                allPersistentObjects.Value = PermissionTargetBusinessClassListConverter.PersistentBaseObjectTypeCaption;
            }
        }
    }
}
