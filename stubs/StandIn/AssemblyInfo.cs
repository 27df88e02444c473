// Stand-in for the outside DevExpress libraries that the program's parts call; see README "Stand-ins".
[assembly: System.Reflection.AssemblyTitle("StandIn")]
