// Stand-in for the application model of DevExpress.ExpressApp.Model: plain nodes for views, members, options and
// navigation, built from the types info.
using System;
using System.Collections.Generic;

namespace DevExpress.ExpressApp {
	public enum CollectionSourceDataAccessMode { Client, Server, DataView, ServerView, InstantFeedback }
	public enum UIType { SingleWindowSDI, MultipleWindowSDI, StandardMDI, TabbedMDI }
}

namespace DevExpress.ExpressApp.Model {
	/// <summary>The default value of a model property, as the data class declares it.</summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Class | AttributeTargets.Interface, AllowMultiple = true)]
	public sealed class ModelDefaultAttribute : Attribute {
		public ModelDefaultAttribute(string propertyName, string propertyValue) { PropertyName = propertyName; PropertyValue = propertyValue; }
		public string PropertyName { get; }
		public string PropertyValue { get; }
	}
	public interface IModelView {
		string Id { get; }
		string Caption { get; set; }
	}
	public interface IModelObjectView : IModelView {
		Type ObjectType { get; }
	}
	public interface IModelListView : IModelObjectView {
		CollectionSourceDataAccessMode DataAccessMode { get; set; }
	}
	public interface IModelDetailView : IModelObjectView { }

	public class ModelView : IModelListView, IModelDetailView {
		public ModelView(string id, Type objectType, string caption) { Id = id; ObjectType = objectType; Caption = caption; }
		public string Id { get; }
		public string Caption { get; set; }
		public Type ObjectType { get; }
		public CollectionSourceDataAccessMode DataAccessMode { get; set; }
	}
}
