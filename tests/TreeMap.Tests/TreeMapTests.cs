/*
 * Tests tree map items, styles and the WinForms TreeMapControl. Item tests check how a value comes
 * from children, which update kind each change reports to its owner, and how custom-item styles
 * are created and merged. Control tests check that properties are forwarded to the inner
 * InnerTreeMap and that layouts are saved to and loaded from streams and files. They also cover
 * export, print preview, click selection and look-and-feel. Parallel runs are disabled for the
 * assembly so that checks on Application.OpenForms see only the forms of the running test.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.TreeMap;
using DevExpress.Utils;
using DevExpress.XtraTreeMap;
using DevExpress.XtraTreeMap.Native;
using Xunit;
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class TreeMapTests {
	/// <summary>
	/// Records each UpdateType passed to ProcessChanged and counts OnStyleChanged calls, so tests
	/// can check what an element reports to its owner.
	/// </summary>
	class Owner : TreeMapElement, ITreeMapStyleOwner {
		public List<UpdateType> Updates = new List<UpdateType>();
		public int StyleChanges;
		protected internal override void ProcessChanged(UpdateType updateType) => Updates.Add(updateType);
		void ITreeMapStyleOwner.OnStyleChanged() => StyleChanges++;
	}
	/// <summary>
	/// Exposes the protected ApplyStyle by merging into a fresh leaf style.
	/// </summary>
	class Custom : TreeMapCustomItem {
		public TreeMapItemLeafStyle Apply(TreeMapItemLeafStyle source) { var d = new TreeMapItemLeafStyle(); ApplyStyle(d, source); return d; }
	}
	class Clicking : TreeMapControl {
		/// <summary>
		/// A single left click at the given x, always at y 150.
		/// </summary>
		public void Click(int x) => OnMouseClick(new MouseEventArgs(MouseButtons.Left, 1, x, 150, 0));
	}
	class Black : ISkinProvider { public string SkinName => "Office 2016 Black"; }
	/// <summary>
	/// Child labels are "L" plus the value, e.g. "L3" for 3.
	/// </summary>
	static TreeMapItem Group(double value, params double[] children) {
		var group = new TreeMapItem(value, "G");
		foreach(double v in children) group.Children.Add(new TreeMapItem(v, "L" + v));
		return group;
	}
	static TreeMapItemStorage Storage(params TreeMapItem[] items) {
		var storage = new TreeMapItemStorage();
		foreach(var item in items) storage.Items.Add(item);
		return storage;
	}

	/// <summary>
	/// Rows: 0 with children 3 and 5 gives 8. 10 keeps its own value. -2 with child 4 gives 4. -3
	/// without children stays -3.
	/// </summary>
	[Theory]
	[InlineData(0, 8, 3, 5)]
	[InlineData(10, 10, 3, 5)]
	[InlineData(-2, 4, 4)]
	[InlineData(-3, -3)]
	public void ItemValueIsItsOwnOrItsChildrensSum(double value, double expected, params double[] children) {
		Assert.Equal(expected, ((ITreeMapItem)Group(value, children)).Value);
	}

	/// <summary>
	/// 1 plus the inner group's 2 + 4 gives 7.
	/// </summary>
	[Fact]
	public void NestedGroupsSumRecursively() {
		var outer = Group(0, 1);
		outer.Children.Add(Group(0, 2, 4));
		Assert.Equal(7, ((ITreeMapItem)outer).Value);
	}

	/// <summary>
	/// The repeated equal label records nothing, so six changes yield four update kinds. After the
	/// child is removed, its changes no longer reach the owner.
	/// </summary>
	[Fact]
	public void ItemChangesRaiseTheirUpdateKindAtTheSharedOwner() {
		var owner = new Owner();
		TreeMapItem item = new TreeMapItem(), child = new TreeMapItem();
		((IOwnedElement)item).Owner = owner;
		item.Label = "a";
		item.Label = "a";
		item.Value = 2;
		item.Tag = "t";
		item.Children.Add(child);
		child.Value = 5;
		Assert.Equal(new[] { UpdateType.Appearance, UpdateType.Layout, UpdateType.Data, UpdateType.Layout }, owner.Updates.ToArray());
		item.Children.Remove(child);
		owner.Updates.Clear();
		child.Label = "gone";
		Assert.Empty(owner.Updates);
	}

	/// <summary>
	/// Each style is created on first read and then returned as the same instance. One change on
	/// each style reaches the owner, for two in total. After the owner is replaced, changes no
	/// longer reach the old one.
	/// </summary>
	[Fact]
	public void CustomItemStylesAreCreatedOnFirstUseWithTheItemAsOwner() {
		var owner = new Owner();
		var item = new TreeMapCustomItem();
		((IOwnedElement)item).Owner = owner;
		Assert.Same(item.LeafStyle, ((IStyleProvider)item).LeafStyle);
		Assert.Same(item.GroupStyle, item.GroupStyle);
		item.LeafStyle.Fill = Color.Red;
		item.GroupStyle.TextColor = Color.Blue;
		Assert.Equal(2, owner.StyleChanges);
		((IOwnedElement)item).Owner = new TreeMapItemStorage();
		item.LeafStyle.Fill = Color.Green;
		Assert.Equal(2, owner.StyleChanges);
	}

	/// <summary>
	/// As a leaf, the item's red Fill overrides the source's blue, while the source's white
	/// TextColor stays because the item sets none. Once it has a child, the group style's green
	/// Fill applies instead.
	/// </summary>
	[Fact]
	public void ApplyStyleMergesSourceFirstAndTheItemsStyleForItsRoleLast() {
		var item = new Custom();
		item.LeafStyle.Fill = Color.Red;
		item.GroupStyle.Fill = Color.Green;
		var source = new TreeMapItemLeafStyle { Fill = Color.Blue, TextColor = Color.White };
		Assert.Equal(new[] { Color.Red, Color.White }, new[] { item.Apply(source).Fill, item.Apply(source).TextColor });
		item.Children.Add(new TreeMapItem());
		Assert.Equal(Color.Green, item.Apply(source).Fill);
	}

	[Fact]
	public void DefaultStyleProviderGivesTheStatedValues() {
		TreeMapItemLeafStyle leaf = TreeMapItemStyleProvider.Default.DefaultLeafStyle;
		TreeMapItemGroupStyle g = TreeMapItemStyleProvider.Default.DefaultGroupStyle;
		Assert.Equal(new[] { Color.White, Color.Empty, Color.Transparent, Color.White, Color.FromArgb(180, Color.Black), Color.FromArgb(64, Color.Black) },
			new[] { leaf.TextColor, leaf.Fill, g.Fill, g.SubGroupFill, g.SubGroupTextColor, g.BorderColor });
		Assert.True(leaf.Font.Bold && g.SubGroupFont.Bold && g.HeaderPadding.Top == 4);
		Assert.Equal(new[] { 90, 120, 110, 50 }, new[] { TreeMapItemStyleProvider.HighlightedCustomElementAlpha, TreeMapItemStyleProvider.HighlightedItemStrokeAlpha,
			TreeMapItemStyleProvider.DefaultSelectedHatch.A, TreeMapItemStyleProvider.DefaultHighlightedHatch.A });
	}

	/// <summary>
	/// Group fill and text come from the skin's Window and WindowText, and leaf text from
	/// HighlightText. A null provider is refused, naming the parameter.
	/// </summary>
	[Fact]
	public void SkinStyleProviderTakesItsValuesFromTheSkinAndRefusesNull() {
		Skin skin = SkinManager.GetSkin(new Black());
		var p = new SkinMapItemStyleProvider(new Black());
		Assert.Equal(new[] { skin.Window, skin.WindowText, skin.HighlightText }, new[] { p.DefaultGroupStyle.Fill, p.DefaultGroupStyle.TextColor, p.DefaultLeafStyle.TextColor });
		Assert.Equal("skinProvider", Assert.Throws<ArgumentNullException>(() => new SkinMapItemStyleProvider(null)).ParamName);
	}

	/// <summary>
	/// Constructing the control opens a form titled "About". Each listed property, set on the
	/// control by reflection, must read back equal from InnerTreeMap's property of the same name.
	/// Text always reads back empty.
	/// </summary>
	[Fact]
	public void ControlForwardsItsPropertiesToTheEngineBehindTheTrialScreen() {
		var c = new TreeMapControl();
		Assert.Contains(Application.OpenForms.Cast<Form>(), f => f.Text == "About");
		var values = new Dictionary<string, object> {
			{ "BackColor", Color.Red }, { "DataAdapter", new TreeMapItemStorage() }, { "LayoutAlgorithm", new SliceAndDiceLayoutAlgorithm() },
			{ "LeafBorderVisible", false }, { "GroupBorderVisible", false }, { "EnableHighlighting", false }, { "ShowToolTips", false },
			{ "SelectionMode", ElementSelectionMode.Multiple }, { "ToolTipLeafPattern", "a" }, { "ToolTipGroupPattern", "b" },
			{ "LeafTextPattern", "c" }, { "GroupHeaderTextPattern", "d" } };
		foreach(var v in values) {
			typeof(TreeMapControl).GetProperty(v.Key).SetValue(c, v.Value);
			Assert.Equal(v.Value, typeof(InnerTreeMap).GetProperty(v.Key).GetValue(c.TreeMap));
		}
		Assert.Same(c.TreeMap.LeafStyle, c.LeafStyle);
		c.Text = "x";
		Assert.Equal("", c.Text);
	}

	/// <summary>
	/// Assigning the default controller leaves the custom one in place. Disposing the custom one
	/// leaves the property null. A second Dispose of the control must not throw.
	/// </summary>
	[Fact]
	public void ToolTipControllerFallsBackToTheDefaultWhenACustomOneIsDisposed() {
		var custom = new ToolTipController();
		var c = new TreeMapControl { ToolTipController = custom };
		Assert.Same(custom, c.ToolTipController);
		c.ToolTipController = ToolTipController.DefaultController;
		Assert.Same(custom, c.ToolTipController);
		custom.Dispose();
		Assert.Null(c.ToolTipController);
		c.Dispose();
		c.Dispose();
	}

	/// <summary>
	/// The stream is not rewound before loading, so loading must work from its end position. An
	/// unclosed root is refused with exactly Exception, and the loaded values are kept.
	/// </summary>
	[Fact]
	public void LayoutLoadsFromAnyPositionAndInvalidXmlIsRefused() {
		var stream = new MemoryStream();
		new TreeMapControl { LeafTextPattern = "{V}", BackColor = Color.Red }.SaveToStream(stream);
		var b = new TreeMapControl();
		b.LoadFromStream(stream);
		Assert.Equal("{V}", b.LeafTextPattern);
		Assert.Equal(Color.Red, b.BackColor);
		Assert.Throws<Exception>(() => b.LoadFromStream(new MemoryStream(Encoding.UTF8.GetBytes("<TreeMap><LeafTextPattern>x</LeafTextPattern>"))));
		Assert.Equal("{V}", b.LeafTextPattern);
	}

	/// <summary>
	/// 100000 characters of leftover text would corrupt the load if saving only wrote over the
	/// start of the file.
	/// </summary>
	[Fact]
	public void SaveToFileOverwritesALongerFile() {
		string path = Path.GetTempFileName();
		File.WriteAllText(path, new string('x', 100000));
		new TreeMapControl { GroupHeaderTextPattern = "{V}" }.SaveToFile(path);
		var b = new TreeMapControl();
		b.LoadFromFile(path);
		File.Delete(path);
		Assert.Equal("{V}", b.GroupHeaderTextPattern);
	}

	/// <summary>
	/// The single leaf covers the 100x80 image, so pixel (60, 60) has its red Fill. Print preview
	/// must open exactly one dialog that has a document.
	/// </summary>
	[Fact]
	public void ExportAndPrintReachTheEngine() {
		var c = new TreeMapControl { Width = 100, Height = 80, DataAdapter = Storage(new TreeMapItem(1, "A")), LeafStyle = { Fill = Color.Red } };
		var png = new MemoryStream();
		c.ExportToImage(png, ImageFormat.Png);
		using(var bitmap = new Bitmap(png)) {
			Assert.Equal(new Size(100, 80), bitmap.Size);
			Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(60, 60).ToArgb());
		}
		c.ShowPrintPreview();
		var preview = Application.OpenForms.OfType<PrintPreviewDialog>().Single();
		Assert.NotNull(preview.Document);
		preview.Close();
	}

	/// <summary>
	/// Single mode replaces the selection: x 50 picks A and x 250 picks B. Multiple mode adds A
	/// after B. None raises no SelectionChanged.
	/// </summary>
	[Fact]
	public void ClicksSelectItemsAndSelectionChangedReachesSubscribers() {
		TreeMapItem a = new TreeMapItem(1, "A"), b = new TreeMapItem(1, "B");
		var c = new Clicking { DataAdapter = Storage(a, b), SelectionMode = ElementSelectionMode.Single };
		IEnumerable selected = null;
		c.SelectionChanged += (s, e) => selected = e.SelectedItems;
		c.Click(50);
		Assert.Equal(new[] { a }, selected.Cast<object>());
		c.Click(250);
		Assert.Equal(new[] { b }, c.SelectedItems.Cast<object>());
		c.SelectionMode = ElementSelectionMode.Multiple;
		c.Click(50);
		Assert.Equal(new[] { b, a }, selected.Cast<object>());
		selected = null;
		c.SelectionMode = ElementSelectionMode.None;
		c.Click(50);
		Assert.Null(selected);
	}

	/// <summary>
	/// Choosing a skin style passes its name to the engine. Flat style turns the skin off, and a
	/// disposed control reports no active skin.
	/// </summary>
	[Fact]
	public void LookAndFeelChangesReachTheEngine() {
		var c = new TreeMapControl();
		c.LookAndFeel.SetSkinStyle("Office 2016 Black");
		Assert.Equal("Office 2016 Black", c.TreeMap.SkinName);
		Assert.True(((ITreeMapContainer)c).IsSkinActive);
		c.LookAndFeel.Style = LookAndFeelStyle.Flat;
		Assert.False(((ITreeMapContainer)c).IsSkinActive);
		c.Dispose();
		Assert.False(((ITreeMapContainer)c).IsSkinActive);
	}
}
