/*
 * Tests how role permissions become grant decisions and read criteria in the server
 * permission-policy processor, the navigation processor and the older request processors. Each
 * test gets an object space and roles from T and adds type, member, object or navigation
 * permissions to the roles. It creates the objects a request refers to, then asks a processor for
 * IsGranted or for object and member criteria strings. Several tests put the same question to two
 * processors built from the same roles and expect the same answer from both. Tests that depend on
 * the default role first log on "User" through Host.
 */
using System;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp.Security;
using DevExpress.Persistent.Base;
using DevExpress.Persistent.BaseImpl.PermissionPolicy;
using Xunit;
using static DevExpress.ExpressApp.Security.SecurityOperations;

// ServerPermissionPolicyRequestProcessor: the grant decision and the read criteria.
public class ProcessorTests {
	/// <summary>
	/// Builds one processor over the permissions of all the given roles together, so tests with
	/// several roles check how their grants combine.
	/// </summary>
	static ServerPermissionPolicyRequestProcessor Processor(IObjectSpace os, params PermissionPolicyRole[] roles) { return new ServerPermissionPolicyRequestProcessor(T.Permissions(os, roles)); }

	/// <summary>
	/// Rows: with Read on Box, reading "Box.Name" of an Item is granted because both steps are
	/// readable. Write is refused because Box, the last step, has only Read. Without Read on Box,
	/// even Read is refused.
	/// </summary>
	[Theory]
	[InlineData(true, Read, true)]
	[InlineData(true, Write, false)]
	[InlineData(false, Read, false)]
	public void ADottedMemberPathNeedsReadOnEachStepAndTheOperationOnTheLast(bool readBox, string operation, bool expected) {
		var os = T.Os();
		var role = T.Role(os);
		role.AddTypePermission<Item>(Read, SecurityPermissionState.Allow);
		if(readBox) role.AddTypePermission<Box>(Read, SecurityPermissionState.Allow);
		var item = os.CreateObject<Item>();
		item.Box = os.CreateObject<Box>();
		Assert.Equal(expected, T.Granted(Processor(os, role), os, typeof(Item), operation, item, "Box.Name"));
		// The legacy processor, built on a user holding the same role, must give the same answer
		// as the server processor.
		Assert.Equal(expected, T.Granted(new PermissionRequestProcessor(T.UserWith(os, role)), os, typeof(Item), operation, item, "Box.Name"));
	}

	/// <summary>
	/// Item allows Read and Delete, but deleting an Item that references a Box is granted only when
	/// Box also allows Write.
	/// </summary>
	[Theory]
	[InlineData(true)]
	[InlineData(false)]
	public void DeleteNeedsWriteOnTheBackReferenceAlsoWithTheRequestsOwnPermissions(bool writeBox) {
		var os = T.Os();
		var role = T.Role(os);
		role.AddTypePermission<Item>(Read + ";" + Delete, SecurityPermissionState.Allow);
		role.AddTypePermission<Box>(Read, SecurityPermissionState.Allow);
		if(writeBox) role.AddTypePermission<Box>(Write, SecurityPermissionState.Allow);
		var item = os.CreateObject<Item>();
		item.Box = os.CreateObject<Box>();
		var permissions = T.Permissions(os, role);
		Assert.Equal(writeBox, new ServerPermissionPolicyRequestProcessor(permissions).IsGranted(T.Request(os, typeof(Item), Delete, item)));
		// This processor holds only the "Other" role, which has no permissions. The request
		// carries the first role's permissions, and the expected answer is the same, so those
		// carried permissions decide.
		var other = new ServerPermissionPolicyRequestProcessor(T.Permissions(os, T.Role(os, "Other")));
		Assert.Equal(writeBox, other.IsGranted(T.Request(os, typeof(Item), Delete, item, null, permissions)));
	}

	/// <summary>
	/// The "Default" role grants nothing on Box. Rows: DenyAllByDefault gives neither operation,
	/// ReadOnlyAllByDefault gives Read only, and AllowAllByDefault gives both, so the more allowing
	/// policy sets the result.
	/// </summary>
	[Theory]
	[InlineData(SecurityPermissionPolicy.DenyAllByDefault, false, false)]
	[InlineData(SecurityPermissionPolicy.ReadOnlyAllByDefault, true, false)]
	[InlineData(SecurityPermissionPolicy.AllowAllByDefault, true, true)]
	public void WithMixedPoliciesTheMostAllowingDecides(SecurityPermissionPolicy second, bool read, bool write) {
		var os = T.Os();
		var processor = Processor(os, T.Role(os, "Default"), T.Role(os, "Second", second));
		Assert.Equal(read, T.Granted(processor, os, typeof(Box), Read));
		Assert.Equal(write, T.Granted(processor, os, typeof(Box), Write));
	}

	/// <summary>
	/// The role allows everything by policy but explicitly denies Write on Box and on Item.Box.
	/// Those denies win, while Item.Author stays writable through the policy. A second role that
	/// allows Write on Box outweighs the first role's deny.
	/// </summary>
	[Fact]
	public void ExplicitPermissionsOverrideThePolicyAndADenyInOneRoleLosesToAnAllowInAnother() {
		var os = T.Os();
		var deny = T.Role(os, "Deny", SecurityPermissionPolicy.AllowAllByDefault);
		deny.AddTypePermission<Box>(Write, SecurityPermissionState.Deny);
		deny.AddMemberPermission<Item>(Write, "Box", null, SecurityPermissionState.Deny);
		var processor = Processor(os, deny);
		Assert.False(T.Granted(processor, os, typeof(Box), Write));
		Assert.True(T.Granted(processor, os, typeof(Item), Write, null, "Author"));
		Assert.False(T.Granted(processor, os, typeof(Item), Write, null, "Box"));
		var allow = T.Role(os, "Allow");
		allow.AddTypePermission<Box>(Write, SecurityPermissionState.Allow);
		Assert.True(T.Granted(Processor(os, deny, allow), os, typeof(Box), Write));
	}

	// A subclass asks for a subtype's member with the base type as target, as a list of the base type does.
	class SubtypeMembers : ServerPermissionPolicyRequestProcessor {
		public SubtypeMembers(IPermissionDictionary permissions) : base(permissions) { }
		public SecurityPermissionStateResult Read(IObjectSpace os, object obj) {
			// The member comes from SpecialBox, while the request and the target type are Box.
			// This is the same mix that arises when a Box list holds SpecialBox rows.
			return IsMemberGrantedSimplePath(T.Request(os, typeof(Box), SecurityOperations.Read, obj), XafTypesInfo.Instance.FindTypeInfo(typeof(SpecialBox)).FindMember("Secret"), typeof(Box), false);
		}
	}

	/// <summary>
	/// Box is readable as a type, yet SpecialBox.Secret is denied, and the result is Deny. The
	/// member's own type's permissions apply even when the base type is asked.
	/// </summary>
	[Fact]
	public void ASubtypesMemberAskedThroughTheBaseTypeFollowsItsOwnPermissions() {
		var os = T.Os();
		var role = T.Role(os);
		role.AddTypePermission<Box>(Read, SecurityPermissionState.Allow);
		role.AddMemberPermission<SpecialBox>(Read, "Secret", null, SecurityPermissionState.Deny);
		Assert.Equal(SecurityPermissionStateResult.Deny, new SubtypeMembers(T.Permissions(os, role)).Read(os, os.CreateObject<SpecialBox>()));
	}

	/// <summary>
	/// With an empty role: an unknown operation name ("Print") is granted. Navigate combined with a
	/// member throws InvalidOperationException. An Item given as a Box target throws
	/// InvalidCastException. An unknown member name is refused rather than thrown.
	/// </summary>
	[Fact]
	public void ErrorPaths() {
		var os = T.Os();
		var processor = Processor(os, T.Role(os));
		Assert.True(T.Granted(processor, os, typeof(Box), "Print"));
		Assert.Throws<InvalidOperationException>(() => T.Granted(processor, os, typeof(Box), Navigate, null, "Name"));
		Assert.Throws<InvalidCastException>(() => T.Granted(processor, os, typeof(Box), Read, os.CreateObject<Item>()));
		Assert.False(T.Granted(processor, os, typeof(Box), Read, null, "NoSuchMember"));
	}

	/// <summary>
	/// For the logged-on "User": StoredPassword is filtered to the user's own record through
	/// CurrentUserId(). PermissionPolicyRole has no object criteria at all. Box gets the single
	/// FalseCriteria.
	/// </summary>
	[Fact]
	public void ObjectAndMemberCriteriaOfTheDefaultRole() {
		var os = T.Os();
		Host.Logon("User", "", os);
		var processor = new ServerPermissionPolicyRequestProcessor(Host.User(os, "User"));
		Assert.Equal(new[] { "[Oid] = CurrentUserId()" }, processor.GetMemberCriteria(typeof(PermissionPolicyUser), "StoredPassword"));
		Assert.Empty(processor.GetObjectCriteria(typeof(PermissionPolicyRole)));
		Assert.Equal(new[] { ServerPermissionPolicyRequestProcessor.FalseCriteria }, processor.GetObjectCriteria(typeof(Box)));
	}

	/// <summary>
	/// Object criteria list the member criterion first, ORed with the object criterion. Member
	/// criteria list the two the other way round. A dotted member path is refused with
	/// ArgumentException.
	/// </summary>
	[Fact]
	public void ObjectAndMemberCriteriaFollowObjectAndMemberPermissions() {
		var os = T.Os();
		var role = T.Role(os);
		role.AddObjectPermission<Box>(Read, "[Name] = 'mine'", SecurityPermissionState.Allow);
		role.AddMemberPermission<Box>(Read, "Name", "[Name] <> 'secret'", SecurityPermissionState.Allow);
		var processor = Processor(os, role);
		Assert.Equal(new[] { "([Name] <> 'secret') Or ([Name] = 'mine')" }, processor.GetObjectCriteria(typeof(Box)));
		Assert.Equal(new[] { "([Name] = 'mine') Or ([Name] <> 'secret')" }, processor.GetMemberCriteria(typeof(Box), "Name"));
		Assert.Throws<ArgumentException>(() => processor.GetMemberCriteria(typeof(Item), "Box.Name"));
	}

	/// <summary>
	/// Runs once without a criterion and once with one. A role named " R " must give exactly the
	/// criteria of "R" when it holds member permissions on both Name and Items.
	/// </summary>
	[Theory]
	[InlineData(null)]
	[InlineData("[Name] <> 'x'")]
	public void ARoleNameWithOuterBlanksAndTwoMemberPermissionsGivesTheSameCriteria(string criteria) {
		var os = T.Os();
		Func<string, string[]> criteriaOf = name => {
			var role = T.Role(os, name, SecurityPermissionPolicy.AllowAllByDefault);
			role.AddMemberPermission<Box>(Read, "Name", criteria, SecurityPermissionState.Allow);
			role.AddMemberPermission<Box>(Read, "Items", criteria, SecurityPermissionState.Allow);
			return Processor(os, role).GetObjectCriteria(typeof(Box)).ToArray();
		};
		Assert.Equal(criteriaOf("R"), criteriaOf(" R "));
	}
}

// NavigationPermissionRequestProcessor: exact path, parent paths, conflicts, policy.
public class NavigationTests {
	/// <summary>
	/// xUnit creates a new instance for each test, so each test's roles live in their own object
	/// space.
	/// </summary>
	readonly IObjectSpace os = T.Os();
	bool Navigate(string path, params PermissionPolicyRole[] roles) {
		var permissions = T.Permissions(os, roles);
		return new NavigationPermissionRequestProcessor(new ServerPermissionPolicyRequestProcessor(permissions), permissions, false).IsGranted(new NavigationPermissionRequest(path));
	}
	/// <summary>
	/// Each rule's first character selects the state: '+' is Allow, anything else is Deny. The rest
	/// is the path, so "-A/Items/C" denies "A/Items/C".
	/// </summary>
	PermissionPolicyRole Role(string name, params string[] rules) {
		var role = T.Role(os, name);
		// One entry a rule (AddNavigationPermission would reuse the entry of the same path), so a role can hold a conflict.
		foreach(var rule in rules) role.CreateNavigationPermissionObject(rule.Substring(1)).NavigateState = rule[0] == '+' ? SecurityPermissionState.Allow : SecurityPermissionState.Deny;
		return role;
	}

	/// <summary>
	/// Rows: B and C follow their exact rules. D/Items/E inherits the grant on D. D/Items/F/Items/G
	/// is granted through D despite the deny on its parent F/Items. X matches no rule, so the
	/// role's policy refuses it.
	/// </summary>
	[Theory]
	[InlineData("A/Items/B", true)]
	[InlineData("A/Items/C", false)]
	[InlineData("A/Items/D/Items/E", true)]
	[InlineData("A/Items/D/Items/F/Items/G", true)]
	[InlineData("A/Items/X", false)]
	public void TheExactPathThenTheClosestGrantingParentThenThePolicyDecide(string path, bool expected) {
		Assert.Equal(expected, Navigate(path, Role("R", "+A/Items/B", "-A/Items/C", "+A/Items/D", "-A/Items/D/Items/F/Items")));
	}

	[Fact]
	public void AGrantOnACloserParentWinsOverADenyOnAFartherOne() {
		Assert.True(Navigate("A/Items/Default/Items/X", Role("R", "-A", "+A/Items/Default")));
	}

	/// <summary>
	/// A grant and a deny on "P" in one role refuse; split across two roles, they grant. "Q" has no
	/// rule and is granted by the ReadOnlyAllByDefault policy of the "Open" role.
	/// </summary>
	[Fact]
	public void ConflictsDenyWithinARoleAndAllowAcrossRoles() {
		Assert.False(Navigate("P", Role("R", "+P", "-P")));
		Assert.True(Navigate("P", Role("A", "+P"), Role("B", "-P")));
		Assert.True(Navigate("Q", Role("R"), T.Role(os, "Open", SecurityPermissionPolicy.ReadOnlyAllByDefault)));
	}
}

// The legacy PermissionRequestProcessor and its BackReference and AutoAssociation subclasses.
public class LegacyProcessorTests {
	/// <summary>
	/// Rows for the default role of "User": roles are readable but not writable or deletable. Users
	/// are readable at type level and the user's own record is readable, but the Admin record is
	/// refused for Read and Write.
	/// </summary>
	[Theory]
	[InlineData(typeof(PermissionPolicyRole), Read, null, true)]
	[InlineData(typeof(PermissionPolicyRole), Write, null, false)]
	[InlineData(typeof(PermissionPolicyRole), Delete, null, false)]
	[InlineData(typeof(PermissionPolicyUser), Read, null, true)]
	[InlineData(typeof(PermissionPolicyUser), Read, "User", true)]
	[InlineData(typeof(PermissionPolicyUser), Read, "Admin", false)]
	[InlineData(typeof(PermissionPolicyUser), Write, "Admin", false)]
	public void TheDefaultRolesGrants(Type type, string operation, string target, bool expected) {
		var os = T.Os();
		Host.Logon("User", "", os);
		var processor = new PermissionRequestProcessor(Host.User(os, "User"));
		// A null target name makes a type-level request with no object.
		Assert.Equal(expected, T.Granted(processor, os, type, operation, target == null ? null : Host.User(os, target)));
	}

	/// <summary>
	/// Name matches the Write criterion "[Name] = 'a'", yet neither read filter fits the box, so
	/// Write criteria do not enter read filters. Create asked for a member throws
	/// NotSupportedException.
	/// </summary>
	[Fact]
	public void WriteMemberCriteriaStayOutOfTheReadFilters() {
		var os = T.Os();
		var role = T.Role(os);
		role.AddMemberPermission<Box>(Write, "Name", "[Name] = 'a'", SecurityPermissionState.Allow);
		var processor = new PermissionRequestProcessor(T.UserWith(os, role));
		var box = os.CreateObject<Box>();
		box.Name = "a";
		Assert.False(new ExpressionEvaluator(CriteriaOperator.Parse(processor.GetMemberCriteria(typeof(Box), "Name").Single())).Fit(box));
		Assert.False(new ExpressionEvaluator(CriteriaOperator.Parse(processor.GetObjectCriteria(typeof(Box)).Single())).Fit(box));
		Assert.Throws<NotSupportedException>(() => T.Granted(processor, os, typeof(Box), Create, null, "Name"));
	}

	/// <summary>
	/// The plain processor grants Item.Author from Item's own Read. The back-reference processor
	/// also needs the referenced side readable: users for Author, and Box.Items for Box. When
	/// readReferenced is false, both are withheld and both requests are refused.
	/// </summary>
	[Theory]
	[InlineData(false, false)]
	[InlineData(true, true)]
	public void BackReferenceAlsoNeedsReadOnTheReferencedObject(bool readReferenced, bool expected) {
		var os = T.Os();
		var role = T.Role(os);
		role.AddTypePermission<Item>(Read, SecurityPermissionState.Allow);
		if(readReferenced) role.AddTypePermission<PermissionPolicyUser>(Read, SecurityPermissionState.Allow);
		// Through an association the back-reference member (Box.Items) decides.
		role.AddTypePermission<Box>(Read, SecurityPermissionState.Allow);
		if(!readReferenced) role.AddMemberPermission<Box>(Read, "Items", null, SecurityPermissionState.Deny);
		var user = T.UserWith(os, role);
		var item = os.CreateObject<Item>();
		item.Author = user;
		item.Box = os.CreateObject<Box>();
		Assert.True(T.Granted(new PermissionRequestProcessor(user), os, typeof(Item), Read, item, "Author"));
		Assert.Equal(expected, T.Granted(new BackReferencePermissionRequestProcessor(user), os, typeof(Item), Read, item, "Author"));
		Assert.Equal(expected, T.Granted(new BackReferencePermissionRequestProcessor(user), os, typeof(Item), Read, item, "Box"));
	}

	/// <summary>
	/// The only permission is Read on the Box.Items member. The plain processor refuses reading
	/// Item, while the auto-association processor grants Item and Item.Box through that member on
	/// the other side.
	/// </summary>
	[Fact]
	public void AutoAssociationGrantsThroughTheOtherSidesBackReferenceMember() {
		var os = T.Os();
		var role = T.Role(os);
		role.AddMemberPermission<Box>(Read, "Items", null, SecurityPermissionState.Allow);
		var user = T.UserWith(os, role);
		Assert.False(T.Granted(new PermissionRequestProcessor(user), os, typeof(Item), Read));
		Assert.True(T.Granted(new AutoAssociationPermissionRequestProcessor(user), os, typeof(Item), Read));
		Assert.True(T.Granted(new AutoAssociationPermissionRequestProcessor(user), os, typeof(Item), Read, null, "Box"));
	}

	/// <summary>
	/// The default role's user filter, built by the auto-association processor, fits the user's own
	/// record and not Admin's.
	/// </summary>
	[Fact]
	public void AutoAssociationReadFilterOfTheDefaultRoleShowsOnlyTheOwnUser() {
		var os = T.Os();
		Host.Logon("User", "", os);
		var processor = new AutoAssociationPermissionRequestProcessor(Host.User(os, "User"));
		var filter = new ExpressionEvaluator(CriteriaOperator.Parse(processor.GetObjectCriteria(typeof(PermissionPolicyUser)).Single()));
		Assert.True(filter.Fit(Host.User(os, "User")));
		Assert.False(filter.Fit(Host.User(os, "Admin")));
	}
}
