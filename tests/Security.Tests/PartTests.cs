/*
 * Exercises the security parts against the shared host: the permissions extractor and the role
 * helper methods, the criteria helpers, the adapters that turn requests into keys and serializable
 * forms, the rule provider's tracing, the type permission matrix and its controllers, and the
 * navigation updater. Most tests open an object space through T. Some log on as User or Admin
 * first, since criteria such as CurrentUserId() are evaluated for the user who is logged on.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Editors;
using DevExpress.ExpressApp.MiddleTier;
using DevExpress.ExpressApp.Model;
using DevExpress.ExpressApp.Model.Core;
using DevExpress.ExpressApp.Security;
using DevExpress.ExpressApp.Security.Adapters;
using DevExpress.ExpressApp.Security.ClientServer;
using DevExpress.ExpressApp.Security.Strategy;
using DevExpress.ExpressApp.Security.Strategy.PermissionMatrix;
using DevExpress.ExpressApp.SystemModule;
using DevExpress.Persistent.Base;
using DevExpress.Persistent.BaseImpl;
using DevExpress.Persistent.BaseImpl.PermissionPolicy;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using Xunit;
using static DevExpress.ExpressApp.Security.SecurityOperations;

public class ExtractorAndSettingTests {
	[Fact]
	public void TheExtractorTurnsTheDefaultRoleIntoPermissions() {
		var os = T.Os();
		var permissions = PermissionsExtractor.GetPermissions(Host.User(os, "User")).ToList();
		// The seeded User has only the Default role, which yields two deny-all policy entries.
		Assert.Equal(2, permissions.OfType<PermissionPolicy>().Count(p => p.RoleName == "Default" && p.SecurityPermissionPolicy == SecurityPermissionPolicy.DenyAllByDefault));
		// Read on users is granted only through this criteria, which limits it to the user's own
		// record.
		Assert.Equal("[Oid] = CurrentUserId()", permissions.OfType<ObjectOperationStatePermission>().Single(p => p.ObjectType == typeof(PermissionPolicyUser) && p.Operation == Read && p.IsGranted).Criteria);
		// The only member write permissions are for the password members, listed here in sorted
		// order.
		Assert.Equal(new[] { "ChangePasswordOnFirstLogon", "StoredPassword" }, permissions.OfType<MemberCriteriaOperationStatePermission>().Where(p => p.Operation == Write).Select(p => p.MemberName).OrderBy(n => n));
		Assert.Equal(new[] { Create, Read, Write }, permissions.OfType<TypeOperationStatePermission>().Where(p => p.ObjectType == typeof(ModelDifference)).Select(p => p.Operation).OrderBy(n => n));
		Assert.Equal(T.MyDetails, permissions.OfType<NavigationOperationStatePermission>().Single().ItemPath);
		Assert.Empty(permissions.OfType<IsAdministratorPermission>());
		Assert.NotNull(PermissionsExtractor.GetPermissionDictionaryFromUser(Host.User(os, "Admin")).FindFirst<IsAdministratorPermission>());
		// An unknown user name yields a null dictionary instead of an empty one.
		Assert.Null(PermissionsExtractor.GetPermissionDictionaryFromUser("someone"));
		Assert.Single(PermissionsExtractor.GetPermissionsGroupedByRole(Host.User(os, "User")));
		// Grouping the flat list gives a single group, for the Default role.
		Assert.Equal(new[] { "Default" }, PermissionsExtractor.GetPermissionsGroupedByRole(permissions).Select(g => g.OfType<IOperationStatePermission>().First().RoleName));
	}

	[Fact]
	public void ModelEditingNeedsARoleThatCanEditTheModel() {
		var os = T.Os();
		var editor = T.Role(os);
		editor.CanEditModel = true;
		// The processor grants model editing only through a role with CanEditModel, and it refuses
		// navigation requests.
		IPermissionRequestProcessor processor = new ModelPermissionRequestProcessor(T.UserWith(os, editor));
		Assert.True(processor.IsGranted(new ModelOperationPermissionRequest()));
		Assert.False(processor.IsGranted(new NavigationPermissionRequest(T.MyDetails)));
		// The seeded Default role cannot edit the model.
		Assert.False(((IPermissionRequestProcessor)new ModelPermissionRequestProcessor(Host.User(os, "User"))).IsGranted(new ModelOperationPermissionRequest()));
	}

	[Fact]
	public void SetReplacesAddKeepsAndEnsureDoesNotDuplicate() {
		var os = T.Os();
		var role = T.Role(os);
		var permission = role.SetTypePermission<Box>(Read, SecurityPermissionState.Allow);
		role.AddTypePermission<Box>(Write, SecurityPermissionState.Deny);
		// Add keeps the Read state that Set gave, so both states hold on the same permission
		// object.
		Assert.Equal(new SecurityPermissionState?[] { SecurityPermissionState.Allow, SecurityPermissionState.Deny }, new[] { permission.ReadState, permission.WriteState });
		// Set clears the other operations on that type permission: Read and Write become null and
		// only Delete stays.
		role.SetTypePermission<Box>(Delete, SecurityPermissionState.Allow);
		Assert.Equal(new SecurityPermissionState?[] { null, null, SecurityPermissionState.Allow }, new[] { permission.ReadState, permission.WriteState, permission.DeleteState });
		// Ensure returns the existing permission object instead of adding another one.
		Assert.Same(permission, role.EnsureTypePermission<Box>());
		Assert.Same(role.AddNavigationPermission("P", SecurityPermissionState.Allow), role.EnsureNavigationPermission("P"));
		// Sets Navigate on Box and on its subclass SpecialBox. Box still has exactly one type
		// permission.
		role.AddTypePermissionsRecursively<Box>(Navigate, SecurityPermissionState.Allow);
		Assert.Equal(SecurityPermissionState.Allow, role.FindFirstTypePermission<SpecialBox>().NavigateState);
		Assert.Single(role.TypePermissions, p => p.TargetType == typeof(Box));
	}

	[Fact]
	public void WrongOperationsAndRolesAreRefused() {
		var os = T.Os();
		var role = T.Role(os);
		// An object permission with Create and a member permission with Delete are out of range.
		Assert.Throws<ArgumentOutOfRangeException>(() => role.AddObjectPermission<Box>(Create, "[Name] = 'a'", SecurityPermissionState.Allow));
		Assert.Throws<ArgumentOutOfRangeException>(() => role.AddMemberPermission<Box>(Delete, "Name", null, SecurityPermissionState.Allow));
		// A combined operation string is refused by Set.
		Assert.Throws<ArgumentException>(() => role.SetTypePermission<Box>("Read; Write", SecurityPermissionState.Allow));
		Assert.Throws<ArgumentNullException>(() => role.AddTypePermissionsRecursively(null, Read, SecurityPermissionState.Allow));
		// A role that does not support navigation permissions makes the navigation helper throw
		// NotSupportedException.
		Assert.Throws<NotSupportedException>(() => new RoleWithoutNavigation().AddNavigationPermission("P", SecurityPermissionState.Allow));
	}
	/// <summary>
	/// Implements only the base role interface, and building a type permission object throws.
	/// </summary>
	class RoleWithoutNavigation : IPermissionPolicyRole {
		public string Name { get; set; }
		public bool IsAdministrative { get; set; }
		public bool CanEditModel { get; set; }
		public SecurityPermissionPolicy PermissionPolicy { get; set; }
		public IEnumerable<IPermissionPolicyTypePermissionObject> TypePermissions { get { return new IPermissionPolicyTypePermissionObject[0]; } }
		public IPermissionPolicyTypePermissionObject CreateTypePermissionObject(Type targetType) { throw new NotSupportedException(); }
	}
}

public class HelperTests {
	[Theory]
	[InlineData("A = 1", null, "A = 1", "A = 1")]
	[InlineData(null, "B = 2", "B = 2", "B = 2")]
	[InlineData("A = 1", "B = 2", "(A = 1) And (B = 2)", "(A = 1) Or (B = 2)")]
	[InlineData("", null, null, null)]
	public void CriteriaHelperDropsEmptyOperands(string first, string second, string and, string or) {
		// With both operands present, each is wrapped in parentheses. With one, it is returned as
		// is. An empty string counts as absent, so "" with null gives null.
		Assert.Equal(and, CriteriaHelper.And(first, second));
		Assert.Equal(or, CriteriaHelper.Or(first, second));
		// Not wraps a present operand as "Not (...)" and returns null for an empty one.
		Assert.Equal(string.IsNullOrEmpty(first) ? null : "Not (" + first + ")", CriteriaHelper.Not(first));
	}

	[Theory]
	[InlineData("Owner", false, "[Name] = 'x' And [Items][[Size] > 1].Count() > 0", "([Owner.Name] = 'x') And ([Owner.Items][[Size] > 1].Count() > 0)")]
	[InlineData("Items", true, "[Name] = 'x'", "[Items][[Name]].Exists() = 'x'")]
	[InlineData("Items", true, "[Tags][[Size] > 1].Count() > 0", "[Items][[Tags][[Size] > 1].Count()].Exists() > 0")]
	public void PermissionVisitorRootsPropertiesAtTheMember(string member, bool isList, string criteria, string expected) {
		// For a single-object member such as Owner, each property gets the member as a prefix,
		// [Name] becoming [Owner.Name]. For a list member such as Items, each property becomes an
		// Exists over that list, so [Name] = 'x' turns into [Items][[Name]].Exists() = 'x'.
		Assert.Equal(expected, new PermissionVisitor(member, isList).Visit(CriteriaOperator.Parse(criteria)).ToString());
		// A null criteria visits to null.
		Assert.Null(new PermissionVisitor(member, isList).Visit(null));
	}

	[Theory]
	[InlineData(typeof(double), 0d)]
	[InlineData(typeof(float), 0f)]
	[InlineData(typeof(int), 0)]
	[InlineData(typeof(int?), null)]
	[InlineData(typeof(string), null)]
	public void DefaultValuesAreZerosOfTheOwnType(Type type, object expected) {
		// Numeric types give zero of their own type (0d, 0f, 0). Nullable and reference types give
		// null.
		Assert.Equal(expected, DefaultValuesHelper.GetDefaultValue(XafTypesInfo.Instance.FindTypeInfo(type)));
	}
}

public class AdapterTests {
	[Fact]
	public void RequestKeysAndTheSerializableRequestsOfAnObject() {
		var os = T.Os();
		var box = os.CreateObject<Box>();
		// The key quotes the type name, operation, handle and member. A null handle and an empty
		// member both print as 'null'.
		Assert.Equal("'Box' - 'Read' - 'null' - 'null'", IsGrantedAdapterHelper.GetRequestHashCode(os, typeof(Box), null, "", Read));
		Assert.Equal("'Box' - 'Write' - 'h' - 'Name'", IsGrantedAdapterHelper.GetRequestHashCode(os, typeof(Box), "h", "Name", Write));
		var requests = IsGrantedAdapterHelper.CreateSerializablePermissionRequest(os, typeof(Box), box, "Name", Write);
		// Every generated request carries the handle of the same object.
		Assert.All(requests, r => Assert.Equal(os.GetObjectHandle(box), r.TargetObjectHandle));
		// The object-level requests cover the five operations in this order.
		Assert.Equal(new[] { Read, Write, Delete, Navigate, Create }, requests.Where(r => r.MemberName == null).Select(r => r.Operation));
		// The requested member gets exactly one request for the requested Write. Other members
		// such as Items get Read requests, and Oid gets none.
		Assert.Single(requests, r => r.MemberName == "Name" && r.Operation == Write);
		Assert.Contains(requests, r => r.MemberName == "Items" && r.Operation == Read);
		Assert.DoesNotContain(requests, r => r.MemberName == "Oid");
		var own = IsGrantedAdapterHelper.CreateSerializablePermissionRequest(os, typeof(Box), null, "Other", Read).Last();
		// With no object, the last request matches one built by hand with a null handle.
		Assert.True(IsGrantedAdapterHelper.EqualsSerializablePermissionRequest(own, new SerializablePermissionRequest(typeof(Box), "Other", null, Read)));
	}

	[Fact]
	public void WrappersResolveHandlesAndRecordsInTheirObjectSpace() {
		var os = T.Os();
		// Logging on as User in this object space lets CurrentUserId() resolve to User.
		Host.Logon("User", "", os);
		var processor = new ServerPermissionPolicyRequestProcessor(Host.User(os, "User"));
		var me = Host.User(os, "User");
		var admin = Host.User(os, "Admin");
		var serializable = new SerializablePermissionRequestProcessorWrapper(processor, os);
		// StoredPassword may be written on User's own record but not on Admin's, following the
		// [Oid] = CurrentUserId() criteria.
		Assert.True(serializable.IsGranted(new SerializablePermissionRequest(typeof(PermissionPolicyUser), "StoredPassword", os.GetObjectHandle(me), Write)));
		Assert.False(serializable.IsGranted(new SerializablePermissionRequest(typeof(PermissionPolicyUser), "StoredPassword", os.GetObjectHandle(admin), Write)));
		var navigation = new SerializableNavigationPermissionRequestProcessorWrapper(new NavigationPermissionRequestProcessor(processor, Host.User(os, "User"), false), os);
		// Only the MyDetails path that the Default role allows is granted.
		Assert.True(navigation.IsGranted(new SerializableNavigationPermissionRequest(T.MyDetails, null, null)));
		Assert.False(navigation.IsGranted(new SerializableNavigationPermissionRequest("Other", null, null)));
		var wrapper = new PermissionRequestProcessorWrapper(processor, os);
		// Records are looked up by Oid in the wrapper's object space. The results match the
		// serializable checks above.
		Assert.True(wrapper.IsGranted(new PermissionRequest(null, typeof(PermissionPolicyUser), Write, new XafDataViewRecord(typeof(PermissionPolicyUser), me.Oid), "StoredPassword")));
		Assert.False(wrapper.IsGranted(new PermissionRequest(null, typeof(PermissionPolicyUser), Write, new XafDataViewRecord(typeof(PermissionPolicyUser), admin.Oid), "StoredPassword")));
		// A navigation request with only a path is granted, while one that names the Box type is
		// refused under deny-all.
		Assert.True(new RequestProcessorNavigationWrapper(processor).IsGranted(new NavigationPermissionRequest("Any")));
		Assert.False(new RequestProcessorNavigationWrapper(processor).IsGranted(new NavigationPermissionRequest("Any", typeof(Box), null, os)));
		// Disposing the records' object space disposes the real object space of each record and drops its cache entry.
		var cache = (System.Collections.IDictionary)typeof(PermissionRequestProcessorWrapper).GetField("realObjectDictionary", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(wrapper);
		// Collects the real object spaces before disposal. There are two, one for each record
		// checked above.
		var realSpaces = ((System.Collections.IDictionary)cache[os]).Values.Cast<object>().Select(c => (IObjectSpace)c.GetType().GetProperty("RealObjectSpace").GetValue(c, null)).ToList();
		os.Dispose();
		Assert.Equal(2, realSpaces.Count);
		Assert.All(realSpaces, s => Assert.True(s.IsDisposed));
		Assert.Empty(cache);
	}
}

public class DataLayerTests {
	class ListLogger : ILogger {
		public readonly List<string> Lines = new List<string>();
		public void Log(string message, LogLevel level) { Lines.Add(level + " " + message); }
	}

	[Fact]
	public void TheRuleProviderLogsItsRulesChecksWhenTracing() {
		var os = T.Os();
		var user = Host.Logon("User", "", os);
		var log = new ListLogger();
		var shared = Logger.Instance;
		// Logger.Instance and TraceLevel are static, so they are set here and restored in the
		// finally block to keep other tests unaffected.
		Logger.Instance = log;
		SecurityStrategy.TraceLevel = System.Diagnostics.TraceLevel.Verbose;
		try {
			var dictionary = new XPDictionary();
			var users = dictionary.GetClassInfo(typeof(PermissionPolicyUser));
			ISecurityRuleProvider2 provider = new SecurityRuleProvider(dictionary, user);
			var rule = provider.GetRule(users);
			// With verbose tracing the provider returns the logging rule, and it returns the same
			// rule object for any class.
			Assert.IsType<SecurityRule2Logger>(rule);
			Assert.Same(rule, provider.GetRule(dictionary.GetClassInfo(typeof(Box))));
			var context = new SecurityContext(((DevExpress.ExpressApp.Xpo.XPObjectSpace)os).Session);
			// Saving StoredPassword on User's own record passes, while UserName, which has no
			// member write permission, fails.
			Assert.True(rule.ValidateMemberOnSave(context, users.GetMember("StoredPassword"), Host.User(os, "User")));
			Assert.False(rule.ValidateMemberOnSave(context, users.GetMember("UserName"), Host.User(os, "User")));
			Assert.True(rule.GetSelectMemberExpression(context, users, users.GetMember("StoredPassword"), out CriteriaOperator expression));
			// Reading StoredPassword comes with the row criteria from the Default role.
			Assert.Equal("[Oid] = CurrentUserId()", expression.ToString());
			Assert.Contains(log.Lines, l => l.StartsWith("Verbose") && l.Contains("IsGranted") && l.Contains("memberName = UserName"));
			Assert.Contains(log.Lines, l => l.Contains("ValidateMemberOnSave") && l.Contains("False"));
			// A null object makes the check throw, and the logger's last line is an error.
			Assert.ThrowsAny<Exception>(() => rule.ValidateObjectOnSelect(context, users, null));
			Assert.StartsWith("Error", log.Lines.Last());
		} finally {
			Logger.Instance = shared;
			SecurityStrategy.TraceLevel = System.Diagnostics.TraceLevel.Off;
		}
		var plain = new SecurityRuleProvider(new XPDictionary(), user);
		// With tracing off, the plain rule comes back even for a null class info.
		Assert.IsType<SecurityRule2>(((ISecurityRuleProvider2)plain).GetRule(null));
		// A provider built from an existing rule returns null for a null class info.
		Assert.Null(((ISecurityRuleProvider2)new SecurityRuleProvider(plain.securityRule)).GetRule(null));
	}
}

public class MatrixAndModelTests {
	/// <summary>
	/// Builds a list view over a model view made in code, named after the type with the suffix
	/// _ListView.
	/// </summary>
	static ListView List(IObjectSpace os, Type type) { return new ListView(os, new ModelView(type.Name + "_ListView", type, type.Name), XafTypesInfo.Instance.FindTypeInfo(type)); }

	[Fact]
	public void TheMatrixHasARowPerSecuredTypeWithItsPermissionObject() {
		var os = T.Os();
		var boxes = os.CreateObject<SecuritySystemTypePermissionObject>();
		boxes.TargetType = typeof(Box);
		// The second permission object has no target type and matches no row.
		var matrix = new TypePermissionMatrix(null, new[] { boxes, os.CreateObject<SecuritySystemTypePermissionObject>() });
		Assert.Equal(SecurityStrategy.GetSecuredTypes().Count(), matrix.TypePermissions.Count);
		Assert.Same(boxes, matrix.TypePermissions.Single(i => i.TargetType == typeof(Box)).Source);
		// A secured type without a matching permission object gets a row whose Source is null.
		Assert.Null(matrix.TypePermissions.Single(i => i.TargetType == typeof(Item)).Source);
	}

	[Fact]
	public void MatrixListViewsTurnOffLinkUnlinkAndOpenTheTypePermissionObject() {
		var os = T.Os();
		var app = Host.Instance;
		var link = new LinkUnlinkController();
		var frame = new Frame(app, new Controller[] { link, new MembersPermissionMatrixDisableLinkUnlinkController() });
		frame.SetView(List(os, typeof(SecuritySystemMemberPermissionsObject)));
		// The matrix controller turns off LinkUnlink for the member-permissions list, and
		// LinkUnlink is active again for an ordinary list.
		Assert.False(link.Active);
		frame.SetView(List(os, typeof(Box)));
		Assert.True(link.Active);

		var strategy = new DevExpress.ExpressApp.Win.ShowInMultipleWindowsStrategy(app);
		// Each view opens in its own window, so the shown view can be read from strategy.Windows.
		app.ShowViewStrategy = strategy;
		var process = new ListViewProcessCurrentObjectController();
		var matrix = new Frame(app, new Controller[] { process, new ListViewProcessMatrixTypePermissionObjectController() });
		matrix.SetView(List(os, typeof(TypePermissionMatrixItem)));
		// Processing a matrix row opens the type permission object for that row's type in edit
		// mode.
		process.ProcessSelectedItem(new TypePermissionMatrixItem(typeof(Box), null));
		var shown = (DetailView)strategy.Windows.Last().View;
		// The windows are closed before the assertions, so they are not left open if an assertion
		// fails.
		strategy.CloseAllWindows();
		Assert.Equal(typeof(Box), ((SecuritySystemTypePermissionObject)shown.CurrentObject).TargetType);
		Assert.Equal(ViewEditMode.Edit, shown.ViewEditMode);
		// While the matrix frame is alive, a detail view for a matrix item shows a type permission
		// object instead.
		Assert.IsType<SecuritySystemTypePermissionObject>(app.CreateDetailView(os, new TypePermissionMatrixItem(typeof(Item), null), true).CurrentObject);
		// An item edited in an object space of its own gets, on commit, the list's copy of the permission object as its source.
		var edited = new TypePermissionMatrixItem(typeof(Item), null);
		var editSpace = T.Os();
		app.CreateDetailView(editSpace, edited, true);
		editSpace.CommitChanges();
		Assert.True(os.Contains(edited.Source));
		matrix.Dispose();
		// Once the matrix frame is disposed, the same call shows the matrix item itself.
		Assert.IsType<TypePermissionMatrixItem>(app.CreateDetailView(os, new TypePermissionMatrixItem(typeof(Item), null), true).CurrentObject);
	}

	[Fact]
	public void ComplexSecurityAddsRolesAndUsersToTheDefaultNavigationGroupOnce() {
		var items = new ModelNode("Items");
		items.Views.Add(new ModelView("Role_ListView", typeof(PermissionPolicyRole), "Roles"));
		items.Views.Add(new ModelView("User_ListView", typeof(PermissionPolicyUser), "Users"));
		var defaultGroup = new ModelNavigationItem("Default", "Default", "Application/NavigationItems/Items/Default", null);
		items.Add(defaultGroup);
		// With no security instance the updater adds nothing.
		SecuritySystem.SetInstance(null);
		new NavigationItemComplexSecurityUpdater().UpdateNode(items);
		Assert.Empty(defaultGroup.Items);
		Host.Logon("Admin", "");
		// After logging on as Admin, the second run must not add the items again.
		new NavigationItemComplexSecurityUpdater().UpdateNode(items);
		new NavigationItemComplexSecurityUpdater().UpdateNode(items);
		Assert.Equal(new[] { "Role_ListView:Roles", "User_ListView:Users" }, defaultGroup.Items.Select(i => i.Id + ":" + i.Caption));
		// Each item takes its id and caption from its view and is placed under the Default group's
		// path.
		Assert.Equal("Application/NavigationItems/Items/Default/Items/User_ListView", defaultGroup.Items["User_ListView"].Path);
		// Every added item has the index -1.
		Assert.All(defaultGroup.Items, i => Assert.Equal(-1, i.Index));
	}
}
