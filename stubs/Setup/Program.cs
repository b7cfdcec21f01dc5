// Stand-in for the distributor's installer of a new version, which the program downloads and starts
// before it ends (Root.Initialize). A managed .exe, so Mono can start it; it installs nothing.
static class Setup
{
	static void Main () => System.Console.WriteLine ("EPCLite-setup (stand-in): the new version would be installed now.");
}
