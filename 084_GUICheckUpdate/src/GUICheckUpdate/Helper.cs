/*
 * Returns the last segment of a path or URI, splitting on '/' when present and otherwise on '\\'.
 */
using System;

namespace GUICheckUpdate
{
    static class Helper
    {
        public static string GetFilenameFromPathOrUri(string pathOrUri)
        {
            char slash;
            if (pathOrUri.Contains("/"))
                slash = '/';
            else
                slash = '\\';
            string[] parts = pathOrUri.Split(slash);
            return parts[parts.Length - 1];
        }
    }
}
