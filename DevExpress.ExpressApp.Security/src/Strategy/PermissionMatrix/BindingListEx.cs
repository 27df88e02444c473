/*
 * A BindingList that raises ItemRemoving with the item before each removal, while the item is
 * still in the list.
 */
using System;
using System.ComponentModel;
namespace DevExpress.ExpressApp.Security.Strategy.PermissionMatrix {
	class BindingListEx<T> : BindingList<T> {
		public event EventHandler<ItemRemovingEventArgs> ItemRemoving;
		protected override void RemoveItem(int index) {
			if(ItemRemoving != null)
				ItemRemoving(this, new ItemRemovingEventArgs(this[index]));
			base.RemoveItem(index);
		}
		protected override void ClearItems() {
			// Clearing removes items one at a time from the end so that ItemRemoving fires for
			// every item.
			for(int i = this.Count - 1; i >= 0; i--) {
				this.RemoveItem(i);
			}
		}
	}
	class ItemRemovingEventArgs : EventArgs {
		public ItemRemovingEventArgs(object item) {
			Item = item;
		}
		public object Item { get; private set; }
	}
}
