/*
 * Tests how option objects announce changes: Changing comes before the value is stored, then
 * Changed with the old and new values, then PropertiesChanged, and an equal value raises nothing.
 * It also checks that defaults match their DefaultValue attributes, that each options type raises
 * its own event args, how zoom is clamped, and what Assign copies. Each test builds its own
 * DiagramControl or options object.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Utils;
using DevExpress.Utils.Controls;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Options;
using Xunit;

public class OptionsTests {
	// Records Changing (with the value the getter shows meanwhile), Changed and PropertiesChanged in order.
	static List<string> Record(DiagramOptionsBase options, Func<object> current) {
		var log = new List<string>();
		// current() runs inside the Changing handler, so the log shows the value still stored at
		// that moment, for example "now 40" while 60 is being set.
		options.Changing += (s, e) => log.Add(string.Format("changing {0} {1} (now {2})", e.Name, e.NewValue, current()));
		options.Changed += (s, e) => log.Add(string.Format("changed {0} {1}->{2}", e.Name, e.OldValue, e.NewValue));
		options.PropertiesChanged += (s, e) => log.Add("properties");
		return log;
	}
	[Fact]
	public void TreeLayoutSetterNotifiesInOrderAndSkipsEqualValue() {
		var options = new DiagramOptionsTreeLayout(new DiagramControl());
		var log = Record(options, () => options.HorizontalSpacing);
		options.HorizontalSpacing = 60;
		// The second 60 equals the stored value, so it adds no entries.
		options.HorizontalSpacing = 60;
		Assert.Equal(new[] { "changing HorizontalSpacing 60 (now 40)", "changed HorizontalSpacing 40->60", "properties" }, log);
	}
	public static IEnumerable<object[]> AllOptions() {
		// All seven options objects share this one control. The view and behavior options are that
		// control's own instances.
		var d = new DiagramControl();
		yield return new object[] { new DiagramOptionsTreeLayout(d) };
		yield return new object[] { new DiagramOptionsTipOverTreeLayout(d) };
		yield return new object[] { new DiagramOptionsSugiyamaLayout(d) };
		yield return new object[] { new DiagramOptionsCircularLayout(d) };
		yield return new object[] { new DiagramOptionsConnector(d) };
		yield return new object[] { d.OptionsView };
		yield return new object[] { d.OptionsBehavior };
	}
	[Theory]
	[MemberData(nameof(AllOptions))]
	public void DefaultsMatchTheirDefaultValueAttributes(DiagramOptionsBase options) {
		foreach(var p in options.GetType().GetProperties()) {
			var attr = p.GetCustomAttributes(typeof(DefaultValueAttribute), true).Cast<DefaultValueAttribute>().FirstOrDefault();
			// Reference-type properties whose attribute value is null are skipped. A null
			// attribute on a nullable value type is still compared.
			if(attr == null || (attr.Value == null && p.PropertyType.IsClass)) continue;
			Assert.True(Equals(attr.Value, p.GetValue(options)), p.Name);
		}
		// The line-jump style, a reference type, is checked separately against the Bow instance.
		Assert.Same(LineJumpDescriptions.Bow, new DiagramOptionsConnector(new DiagramControl()).LineJumpStyle);
	}
	[Theory]
	[InlineData(typeof(DiagramOptionsTipOverTreeLayout), "Direction", TipOverDirection.LeftToRight, typeof(DiagramTipOverTreeLayoutOptionChangedEventArgs))]
	[InlineData(typeof(DiagramOptionsSugiyamaLayout), "LayersAlignment", Alignment.Far, typeof(DiagramSugiyamaLayoutOptionChangedEventArgs))]
	[InlineData(typeof(DiagramOptionsCircularLayout), "Order", CircularLayoutOrder.Counterclockwise, typeof(DiagramCircularLayoutOptionChangedEventArgs))]
	[InlineData(typeof(DiagramOptionsConnector), "LineJumpPlacement", LineJumpPlacement.End, typeof(DiagramConnectorOptionChangedEventArgs))]
	[InlineData(typeof(DiagramOptionsBehavior), "ResizingMode", ResizingMode.Proportional, typeof(DiagramBehaviorOptionChangedEventArgs))]
	public void LayoutAndOtherOptionsRaiseTheirOwnChangedArgs(Type type, string name, object value, Type argsType) {
		// Every listed options type has a constructor that takes the control, so Activator can
		// build it.
		var options = (DiagramOptionsBase)Activator.CreateInstance(type, new DiagramControl());
		var prop = type.GetProperty(name);
		var old = prop.GetValue(options);
		BaseOptionChangedEventArgs changed = null;
		options.Changed += (s, e) => changed = e;
		prop.SetValue(options, value);
		Assert.IsType(argsType, changed);
		Assert.Equal(new[] { name, old, value }, new[] { changed.Name, changed.OldValue, changed.NewValue });
	}
	[Fact]
	public void ZoomIsCoercedThroughTheControllerBeforeTheEqualityTest() {
		var view = new DiagramControl().OptionsView;
		var log = Record(view, () => view.ZoomFactor);
		// 50 is clamped to 30 before the equality test. Changing already carries 30 while the
		// getter still shows the old 1.
		view.ZoomFactor = 50;
		Assert.Equal(30f, view.ZoomFactor);
		Assert.Equal("changing ZoomFactor 30 (now 1)", log[0]);
		log.Clear();
		// 40 also clamps to the stored 30, so it counts as equal and raises nothing.
		view.ZoomFactor = 40;
		Assert.Empty(log);
		// Lowering the maximum to 4 makes a later 10 clamp to 4.
		view.MaxZoomFactor = 4;
		view.ZoomFactor = 10;
		Assert.Equal(4f, view.ZoomFactor);
	}
	[Fact]
	public void ViewRulerBackgroundAndShadowsRaiseNoPropertiesChanged() {
		var view = new DiagramControl().OptionsView;
		var log = Record(view, () => view.TransparentRulerBackground);
		// The helper returns true for Default and True, and false only for False.
		Assert.True(view.AllowTransparentRulerBackground());
		view.TransparentRulerBackground = DefaultBoolean.True;
		Assert.True(view.AllowTransparentRulerBackground());
		view.TransparentRulerBackground = DefaultBoolean.False;
		Assert.False(view.AllowTransparentRulerBackground());
		view.AllowShapeShadows = true;
		// Neither the ruler background nor the shadow setting raises PropertiesChanged.
		Assert.DoesNotContain("properties", log);
		// The first Changing entry, raised by assigning True, reports Default as its new value.
		Assert.Equal("changing TransparentRulerBackground Default (now Default)", log[0]);
	}
	[Fact]
	public void ViewAssignCopiesItsTenValuesWithoutPerPropertyEvents() {
		var source = new DiagramControl().OptionsView;
		// The source zoom of 40 is kept only because its maximum was raised to 50 first.
		source.ShowGrid = false; source.MaxZoomFactor = 50; source.ZoomFactor = 40; source.Landscape = false; source.GridSize = new SizeF(5, 5);
		var target = new DiagramControl().OptionsView;
		var names = new List<string>();
		target.Changing += (s, e) => names.Add(e.Name);
		// Assign raises no Changing for any property.
		target.Assign(source);
		Assert.False(target.ShowGrid);
		Assert.Equal(new SizeF(5, 5), target.GridSize);
		Assert.Equal(40f, target.ZoomFactor);
		// Landscape stays true on the target, so Assign does not copy it.
		Assert.True(target.Landscape);
		// The target still gets zoom 40, although a setter on a fresh view clamps 50 to 30.
		Assert.Empty(names);
		// Assigning from another options type throws InvalidCastException.
		Assert.Throws<InvalidCastException>(() => target.Assign(new DiagramOptionsTreeLayout(new DiagramControl())));
	}
	[Fact]
	public void BehaviorRules() {
		var behavior = new DiagramControl().OptionsBehavior;
		behavior.ActiveTool = null;
		// A null tool falls back to the controller's default tool.
		Assert.Same(DiagramController.DefaultTool, behavior.ActiveTool);
		behavior.ShowSelectionRectangle = false;
		// Turning off the selection rectangle switches pointer dragging to Pan.
		Assert.Equal(PointerToolDragMode.Pan, behavior.PointerToolDragMode);
		var changing = new List<object>();
		behavior.Changing += (s, e) => changing.Add(e.NewValue);
		behavior.UseTabNavigation = DefaultBoolean.False;
		// As with the ruler background, assigning False reports Default as the new value in
		// Changing.
		Assert.Equal(new object[] { DefaultBoolean.Default }, changing);
		Assert.False(behavior.AllowTabNavigation());
		var source = new DiagramControl().OptionsBehavior;
		source.ActiveTool = DiagramController.PanTool;
		source.SnapToGrid = false;
		source.ShowQuickShapes = false;
		// Assign copies the active tool and grid snapping but not ShowQuickShapes, which stays
		// true.
		behavior.Assign(source);
		Assert.Same(DiagramController.PanTool, behavior.ActiveTool);
		Assert.False(behavior.SnapToGrid);
		Assert.True(behavior.ShowQuickShapes);
		Assert.Throws<InvalidCastException>(() => behavior.Assign(new DiagramControl().OptionsView));
	}
}
