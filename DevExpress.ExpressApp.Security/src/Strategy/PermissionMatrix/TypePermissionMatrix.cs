/*
 * Builds a bindable list holding one matrix item per secured type, in the order
 * SecurityStrategy.GetSecuredTypes yields them. A type that has a source permission is wrapped
 * around that permission. A type without one gets an item built from the type and the owner.
 */
using System;
using System.Collections.Generic;
using ComponentModel = System.ComponentModel;

namespace DevExpress.ExpressApp.Security.Strategy.PermissionMatrix
{
    public class TypePermissionMatrix
    {
        /// <summary>
        /// The true argument makes any call to this member a compile error.
        /// </summary>
        [Obsolete("Use 'SecurityStrategy.GetSecuredTypes' instead.", true)]
        public static IEnumerable<Type> GetSecuredTypes()
        {
            return SecurityStrategy.GetSecuredTypes();
        }

        private IList<TypePermissionMatrixItem> typePermissionItems;

        public TypePermissionMatrix(IPermissionMatrixTypePermissionsOwner owner,
            IList<SecuritySystemTypePermissionObject> sourcePermissions)
        {
            // Indexes source permissions by TargetType. Indexer assignment means a later duplicate
            // replaces an earlier one without throwing. Permissions with a null TargetType, or
            // whose type is not secured, never reach the list.
            IDictionary<Type, SecuritySystemTypePermissionObject> dictionary = new Dictionary<Type, SecuritySystemTypePermissionObject>();
            foreach (SecuritySystemTypePermissionObject permission in sourcePermissions)
            {
                if (permission.TargetType != null)
                {
                    dictionary[permission.TargetType] = permission;
                }
            }

            // A BindingList raises ListChanged when items are added or removed.
            typePermissionItems = new ComponentModel.BindingList<TypePermissionMatrixItem>();
            SecuritySystemTypePermissionObject securityTypePermission;
            foreach (Type securedType in SecurityStrategy.GetSecuredTypes())
            {
                if (dictionary.TryGetValue(securedType, out securityTypePermission))
                {
                    typePermissionItems.Add(new TypePermissionMatrixItem(securityTypePermission));
                }
                else
                {
                    typePermissionItems.Add(new TypePermissionMatrixItem(securedType, owner));
                }
            }
        }

        public IList<TypePermissionMatrixItem> TypePermissions
        {
            get { return typePermissionItems; }
        }
    }
}
