// Example: a form with a TreeMapControl holding a few items and a group.
using System;
using System.Windows.Forms;
using DevExpress.XtraTreeMap;
static class Program {
	[STAThread]
	static void Main() {
		Application.EnableVisualStyles();
		TreeMapItemStorage storage = new TreeMapItemStorage();
		// The group item is given only a label; values are set only on its three children, 40, 25
		// and 15.
		TreeMapItem fruit = new TreeMapItem { Label = "Fruit" };
		fruit.Children.Add(new TreeMapItem(40, "Apples"));
		fruit.Children.Add(new TreeMapItem(25, "Pears"));
		fruit.Children.Add(new TreeMapItem(15, "Plums"));
		storage.Items.Add(fruit);
		storage.Items.Add(new TreeMapItem(50, "Bread"));
		storage.Items.Add(new TreeMapItem(30, "Cheese"));
		storage.Items.Add(new TreeMapItem(20, "Milk"));
		Form form = new Form { Text = "TreeMap example", Width = 640, Height = 480 };
		// The storage filled above is set as the control's data adapter, so those items are what
		// it shows, and single selection mode allows one selected item at a time.
		form.Controls.Add(new TreeMapControl { Dock = DockStyle.Fill, DataAdapter = storage, SelectionMode = ElementSelectionMode.Single });
		Application.Run(form);
	}
}
