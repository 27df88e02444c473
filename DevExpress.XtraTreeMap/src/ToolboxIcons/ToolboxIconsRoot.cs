/*
 * Empty type whose assembly and namespace locate the control's toolbox bitmap resource.
 */
namespace DevExpress.XtraTreeMap.ToolboxIcons {
	internal class ToolboxIconsRoot {
	}
}
