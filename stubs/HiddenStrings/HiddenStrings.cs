// Stand-in for the obfuscator's string lookups that the client and the updater call.
// The program's own strings are hidden behind these calls; this stand-in never holds them:
// each lookup returns "#" followed by the index, so equal indices stay equal and different ones differ.
namespace HiddenStrings
{
    /// <summary>The client's lookup, ResolveObject(n) (imported project-wide by Client.vbproj).</summary>
    public static class ObjectResolver
    {
        public static string ResolveObject(int index) => "#" + index;
    }
}

namespace UpdateFile.vJiGl01UUJfXfNWas3
{
    /// <summary>The updater's lookup, vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(n).</summary>
    public static class DyyVDbaRvM1YfIq9il
    {
        public static string KX0HrYNeb(int index) => "#" + index;
    }
}

namespace UpdateFile
{
    /// <summary>The updater's tray-menu lookup, StgRes.LoadString(n).</summary>
    public static class StgRes
    {
        public static string LoadString(int index) => "#" + index;
    }
}
