/*
 * Tests logging on through Host as the Admin and User accounts with empty passwords, and what each
 * resulting security object grants. Admin is an administrator with no user filter. User gets only
 * what its default role allows: its own password fields, reading roles, creating model differences
 * and navigating to its own details. A wrong password or an unknown user name throws
 * AuthenticationException naming the user. The user's key feeds CurrentUserId() in criteria, and
 * logging off withdraws the grants.
 */
using System;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.ExpressApp;
using DevExpress.ExpressApp.Security;
using DevExpress.Persistent.BaseImpl;
using DevExpress.Persistent.BaseImpl.PermissionPolicy;
using Xunit;

// The security strategy the host logs on through, with the users and roles of the database updater.
public class StrategyTests {
	/// <summary>
	/// Admin may navigate to the roles list, delete another user and read users unfiltered.
	/// </summary>
	[Fact]
	public void AdminWithAnEmptyPasswordIsGrantedEverything() {
		var os = T.Os();
		var admin = Host.Logon("Admin", "", os);
		Assert.True(admin.IsAdministrator);
		Assert.True(admin.IsGranted(new NavigationPermissionRequest("Application/NavigationItems/Items/Default/Items/PermissionPolicyRole_ListView")));
		Assert.True(admin.IsGranted(new PermissionRequest(os, typeof(PermissionPolicyUser), SecurityOperations.Delete, Host.User(os, "User"))));
		Assert.Empty(admin.GetObjectCriteria(typeof(PermissionPolicyUser)));
	}

	/// <summary>
	/// Rows: User may write its own StoredPassword and ChangePasswordOnFirstLogon but not UserName.
	/// It may write nothing on Admin's record and may not delete.
	/// </summary>
	[Theory]
	[InlineData(SecurityOperations.Read, "User", null, true)]
	[InlineData(SecurityOperations.Write, "User", "StoredPassword", true)]
	[InlineData(SecurityOperations.Write, "User", "ChangePasswordOnFirstLogon", true)]
	[InlineData(SecurityOperations.Write, "User", "UserName", false)]
	[InlineData(SecurityOperations.Write, "Admin", "StoredPassword", false)]
	[InlineData(SecurityOperations.Delete, "User", null, false)]
	public void UserGetsWhatTheDefaultRoleAllowsOnUsers(string operation, string target, string member, bool expected) {
		var os = T.Os();
		var user = Host.Logon("User", "", os);
		Assert.Equal(expected, user.IsGranted(new PermissionRequest(os, typeof(PermissionPolicyUser), operation, Host.User(os, target), member)));
	}

	[Fact]
	public void UserNavigatesOnlyToMyDetailsAndWritesOnlyModelDifferences() {
		var os = T.Os();
		var user = Host.Logon("User", "", os);
		Assert.False(user.IsAdministrator);
		Assert.True(user.IsGranted(new NavigationPermissionRequest(T.MyDetails)));
		Assert.False(user.IsGranted(new NavigationPermissionRequest("Application/NavigationItems/Items/Default/Items/PermissionPolicyUser_ListView")));
		Assert.False(user.IsGranted(new PermissionRequest(os, typeof(PermissionPolicyUser), SecurityOperations.Create)));
		Assert.True(user.IsGranted(new PermissionRequest(os, typeof(PermissionPolicyRole), SecurityOperations.Read)));
		Assert.False(user.IsGranted(new PermissionRequest(os, typeof(PermissionPolicyRole), SecurityOperations.Write)));
		Assert.True(user.IsGranted(new PermissionRequest(os, typeof(ModelDifference), SecurityOperations.Create)));
		Assert.False(user.IsGranted(new ModelOperationPermissionRequest()));
	}

	/// <summary>
	/// An unknown user and a wrong password fail the same way, with the user name in single quotes
	/// in the message.
	/// </summary>
	[Theory]
	[InlineData("User", "wrong")]
	[InlineData("Nobody", "")]
	public void AWrongPasswordIsRefusedWithAMessage(string userName, string password) {
		var e = Assert.Throws<AuthenticationException>(() => Host.Logon(userName, password));
		Assert.Contains("'" + userName + "'", e.Message);
	}

	/// <summary>
	/// CurrentUserId() in a parsed criterion resolves to the logged-on user's Oid. After Logoff,
	/// even the user's own details are no longer navigable.
	/// </summary>
	[Fact]
	public void CurrentUserIdIsTheLoggedOnUsersKey() {
		var os = T.Os();
		var user = Host.Logon("User", "", os);
		var criteria = new ExpressionEvaluator(CriteriaOperator.Parse("[Oid] = CurrentUserId()"));
		Assert.Equal(Host.User(os, "User").Oid, user.UserId);
		Assert.True(criteria.Fit(Host.User(os, "User")));
		Assert.False(criteria.Fit(Host.User(os, "Admin")));
		user.Logoff();
		Assert.False(user.IsGranted(new NavigationPermissionRequest(T.MyDetails)));
	}
}
