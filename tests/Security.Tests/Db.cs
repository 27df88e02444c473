/*
 * Sets up the fixtures shared by the security tests. Host is an application built once over a new
 * SQLite file in the temp folder, with database updates forced so the seeded users and roles
 * exist. Logon builds a complex security strategy with standard authentication and logs on in a
 * given or new object space. T builds roles, users, permission dictionaries and permission
 * requests. Test parallelisation is off because every test uses the one static host and database.
 */
using System;
using System.IO;
using System.Linq;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Security;
using DevExpress.ExpressApp.DC;
using DevExpress.Persistent.Base;
using DevExpress.Persistent.BaseImpl;
using DevExpress.Persistent.BaseImpl.PermissionPolicy;
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using PrisaTra.FileBox.Simple.Module;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

// A host set up with the file box's data module on a fresh SQLite file: the database updater (Updater.vb) creates the users
// User and Admin and the roles Default and Administrators. One database is shared by all tests.
public class Host : XafApplication {
	/// <summary>
	/// Built on first use of Host and reused by every test after that.
	/// </summary>
	public static readonly Host Instance = new Host();
	Host() {
		Modules.Add(new PrisaTra_FileBox_Simple_ModuleModule());
		// A GUID in the file name gives each run a new, empty database.
		ConnectionString = SQLiteConnectionProvider.GetConnectionString(Path.Combine(Path.GetTempPath(), "security-" + Guid.NewGuid().ToString("N") + ".db"));
		// The connection string and update mode are set before Setup, so the updater runs on the
		// new file.
		DatabaseUpdateMode = DatabaseUpdateMode.UpdateDatabaseAlways;
		Setup();
		CheckCompatibility();
	}
	public static SecurityStrategyComplex Logon(string userName, string password, IObjectSpace os = null) {
		// Uses the permission-policy user and role types, so users come from the seeded tables.
		var security = new SecurityStrategyComplex(typeof(PermissionPolicyUser), typeof(PermissionPolicyRole),
			new AuthenticationStandard(typeof(PermissionPolicyUser), typeof(AuthenticationStandardLogonParameters)));
		var parameters = (AuthenticationStandardLogonParameters)security.LogonParameters;
		parameters.UserName = userName; parameters.Password = password;
		// Logs on in the given object space, or in a new one when none is given.
		security.Logon(os ?? Instance.CreateObjectSpace());
		return security;
	}
	/// <summary>
	/// Single throws if the name is missing or appears more than once.
	/// </summary>
	public static PermissionPolicyUser User(IObjectSpace os, string name) { return os.GetObjects<PermissionPolicyUser>().Single(u => u.UserName == name); }
}

// Plain data classes for rules the updater's data has no case for: a one-to-many association (Box.Items / Item.Box)
// and a reference to a secured type without association (Item.Author). Kept in memory, never committed.
public class Box : BaseObject {
	public Box(Session session) : base(session) { }
	public string Name { get { return GetPropertyValue<string>("Name"); } set { SetPropertyValue("Name", value); } }
	/// <summary>
	/// The association name must match the one on Item.Box so that the two ends pair up.
	/// </summary>
	[Association("Box-Items")]
	public XPCollection<Item> Items { get { return GetCollection<Item>("Items"); } }
}
public class SpecialBox : Box {
	public SpecialBox(Session session) : base(session) { }
	public string Secret { get { return GetPropertyValue<string>("Secret"); } set { SetPropertyValue("Secret", value); } }
}
public class Item : BaseObject {
	public Item(Session session) : base(session) { }
	[Association("Box-Items")]
	public Box Box { get { return GetPropertyValue<Box>("Box"); } set { SetPropertyValue("Box", value); } }
	/// <summary>
	/// A plain reference with no association attribute, unlike Box.
	/// </summary>
	public PermissionPolicyUser Author { get { return GetPropertyValue<PermissionPolicyUser>("Author"); } set { SetPropertyValue("Author", value); } }
}

public static class T {
	/// <summary>
	/// Path of the navigation item that the seeded Default role allows.
	/// </summary>
	public const string MyDetails = "Application/NavigationItems/Items/Default/Items/MyDetails";
	/// <summary>
	/// Looks up the three test classes in the types info before any helper runs, so they are known
	/// as types.
	/// </summary>
	static T() { foreach(var t in new[] { typeof(Box), typeof(SpecialBox), typeof(Item) }) XafTypesInfo.Instance.FindTypeInfo(t); }
	public static IObjectSpace Os() { return Host.Instance.CreateObjectSpace(); }
	/// <summary>
	/// By default the role is named "R" and denies everything not granted.
	/// </summary>
	public static PermissionPolicyRole Role(IObjectSpace os, string name = "R", SecurityPermissionPolicy policy = SecurityPermissionPolicy.DenyAllByDefault) {
		var role = os.CreateObject<PermissionPolicyRole>();
		role.Name = name; role.PermissionPolicy = policy;
		return role;
	}
	public static PermissionPolicyUser UserWith(IObjectSpace os, params PermissionPolicyRole[] roles) {
		var user = os.CreateObject<PermissionPolicyUser>();
		// A GUID user name keeps users apart when many tests create them in the one shared
		// database.
		user.UserName = "U" + Guid.NewGuid().ToString("N");
		foreach(var role in roles) user.Roles.Add(role);
		return user;
	}
	/// <summary>
	/// Builds a new user with the given roles and extracts that user's permission dictionary.
	/// </summary>
	public static IPermissionDictionary Permissions(IObjectSpace os, params PermissionPolicyRole[] roles) { return PermissionsExtractor.GetPermissionDictionary(UserWith(os, roles)); }
	public static ServerPermissionRequest Request(IObjectSpace os, Type type, string operation, object obj = null, string member = null, IPermissionDictionary permissions = null) {
		// The constructor takes type, object, member, operation, in a different order from this
		// method's parameters. The evaluator works on the given object space.
		return new ServerPermissionRequest(type, obj, member, operation, new SecurityExpressionEvaluator(os), permissions);
	}
	public static bool Granted(IPermissionRequestProcessor processor, IObjectSpace os, Type type, string operation, object obj = null, string member = null) {
		// Builds the request with no permission dictionary and asks the given processor.
		return processor.IsGranted(Request(os, type, operation, obj, member));
	}
}
