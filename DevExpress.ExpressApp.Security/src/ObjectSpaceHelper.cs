/*
 * Looks up the XPO object space holding a given object via XPObjectSpace.FindObjectSpaceByObject.
 */
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Xpo;

namespace DevExpress.ExpressApp.Security {
    internal static class ObjectSpaceHelper {
        public static IObjectSpace GetObjectSpace(object obj) {
            return XPObjectSpace.FindObjectSpaceByObject(obj);
        }
    }
}
