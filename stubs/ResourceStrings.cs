// Stand-in for the program's hidden string table, which is not part of this repository and is not
// decoded here: every id reads as an empty string. GlowLabel's default font therefore falls back,
// its default Caption is empty, and its late-bound timer stop names no method.
namespace App.Core
{
    internal static class ResourceStrings
    {
        public static string ReadString(int id) => string.Empty;
    }
}
