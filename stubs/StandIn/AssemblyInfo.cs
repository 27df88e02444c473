// Stand-in for the outside DevExpress libraries that the program's parts call; see README "Stand-ins".
[assembly: System.Reflection.AssemblyTitle("StandIn")]
// The security stand-ins compiled into part 002 word the logon refusal with the host's texts (HostTexts).
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DevExpressExpressAppSecurity")]
