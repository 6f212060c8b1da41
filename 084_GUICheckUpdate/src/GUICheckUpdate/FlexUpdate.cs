/*
 * Finds installer files named Flexible-…exe in a local folder or in the links of an HTTP directory
 * listing, and builds an ordered update chain from a starting version. The array overload of
 * FindUpdates drives the work. It takes the newest service pack above the start and moves the
 * baseline to it. It then adds the patch chain above that, moves the baseline to the last patch,
 * and adds the newest hotfix for that baseline. Each search builds its filename pattern from the
 * current baseline, so the steps must run in this order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.Windows.Forms;
using Torvozo.Internationalization;
using GBasicCS;
using System.IO;
using System.Text.RegularExpressions;
using System.Reflection;
using System.Security.Principal;
using System.Net;
using System.Windows.Forms.VisualStyles;

namespace GUICheckUpdate
{
    /// <summary>
    /// Ordering and equality use different keys: two files with the same version sort as equal yet
    /// are not Equals, while the same path in different case is Equals.
    /// </summary>
    public class FlexUpdate : IComparable<FlexUpdate>, IComparable
    {
        string _filename;
        FlexVersion _version;

        private FlexUpdate(string filename, FlexVersion version)
        {
            _filename = filename;
            _version = version;
        }

        public string Path
        {
            get { return _filename; }
        }

        public FlexVersion Version { get { return _version; } }

        public override string ToString()
        {
            return _filename;
        }

        public override bool Equals(object obj)
        {
            FlexUpdate flexItem = obj as FlexUpdate;
            if (flexItem == null)
                return false;
            else
                return Equals(flexItem);
        }

        public bool Equals(FlexUpdate upd)
        {
            return _filename.Equals(upd._filename, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Uses the same case-insensitive comparer as Equals, so paths that are Equals also share a
        /// hash code.
        /// </summary>
        public override int GetHashCode()
        {
            return StringComparer.OrdinalIgnoreCase.GetHashCode(_filename);
        }

        /// <summary>
        /// Null or a non-FlexUpdate yields 1, which places this instance after it.
        /// </summary>
        public int CompareTo(object obj)
        {
            FlexUpdate flexItem = obj as FlexUpdate;
            if (flexItem == null)
                return 1;
            return CompareTo(flexItem);
        }

        public int CompareTo(FlexUpdate upd)
        {
            return Version.CompareTo(upd.Version);
        }

        /// <summary>
        /// Null means the folder is missing; otherwise every Flexible-*.exe in it goes to the array
        /// overload, whose own null means nothing applies.
        /// </summary>
        public static FlexUpdate[] FindUpdates(string path, FlexVersion searchFrom)
        {
            if (!Directory.Exists(path))
            {
                Program.Trace.Print(TraceLevel.Warning, "Invalid service pack folder: " + path);
                return null;
            }

            return FindUpdates(Directory.GetFiles(path, "Flexible-*.exe"), searchFrom);
        }

        /// <summary>
        /// Unlike FindUpdates, this matches any kind of installer whose name carries -V plus the
        /// base version. It returns the highest parsable version without requiring it to exceed
        /// searchFrom, and null when none parse.
        /// </summary>
        public static FlexVersion FindLatestUpdate(string path, FlexVersion searchFrom)
        {
            if (!Directory.Exists(path))
            {
                Program.Trace.Print(TraceLevel.Warning, "Invalid service pack folder: " + path);
                return null;
            }

            FlexVersion latest = null;
            string s = "Flexible-*-V" + searchFrom.ToStringWithoutServicePack() + "*.exe";
            foreach (string f in Directory.GetFiles(path, s))
            {
                FlexVersion version;
                try
                {
                    version = FlexVersion.FromFilenameOrUri(f);
                }
                catch
                {
                    // Files whose names do not parse are skipped without a trace message.
                    continue;
                }
                if (latest == null || version.CompareTo(latest) > 0)
                    latest = version;
            }
            return latest;
        }

        public static FlexUpdate[] FindUpdatesFromHttp(string baseUrl, FlexVersion searchFrom)
        {
            using (WebClient client = new WebClient())
            {
                // The listing page is read as text, and the updates returned carry full URLs as
                // their Path.
                string response = client.DownloadString(baseUrl);
                return FindUpdates(GetFilesFromHttp(baseUrl, response), searchFrom);
            }
        }

        /// <summary>
        /// Collects each quoted href that starts with Flexible- and ends in .exe, and prefixes it
        /// with root and a slash; e.g. root R and href Flexible-X.exe give R/Flexible-X.exe, so a
        /// root ending in a slash yields a double slash.
        /// </summary>
        private static string[] GetFilesFromHttp(string root, string directoryList)
        {
            Regex r = new Regex("<a href=\"(Flexible-[^>]*\\.exe)\">", RegexOptions.IgnoreCase);
            List<string> list = new List<string>();
            foreach (Match m in r.Matches(directoryList))
            {
                string s = m.Groups[1].Value;
                list.Add(root + "/" + s);
            }
            return list.ToArray();
        }

        public static FlexUpdate[] FindUpdates(string[] filenames, FlexVersion searchFrom)
        {
            List<FlexUpdate> list = new List<FlexUpdate>();

            // The service pack comes first: when one is found, the patch and hotfix searches start
            // from its version.
            FlexUpdate sp = FindLatestServicePack(filenames, searchFrom);
            if (sp != null)
            {
                searchFrom = sp.Version;
                list.Add(sp);
            }

            FlexUpdate[] patches = FindPatches(filenames, searchFrom);
            if (patches != null)
            {
                list.AddRange(patches);
                // Patches come back oldest first, so the last one is the newest and becomes the
                // hotfix baseline.
                searchFrom = patches[patches.Length - 1].Version;
            }

            FlexUpdate hf = FindLatestHotfix(filenames, searchFrom);
            if (hf != null)
            {
                list.Add(hf);
            }

            // Null rather than an empty array signals that there are no updates.
            if (list.Count == 0)
                return null;

            return list.ToArray();
        }

        /// <summary>
        /// Keeps the highest version strictly above searchFrom and returns null if none qualifies.
        /// The pattern is anchored to the whole name, taken as the last segment, so local paths and
        /// URLs match alike.
        /// </summary>
        private static FlexUpdate FindLatestServicePack(string[] filenames, FlexVersion searchFrom)
        {
            FlexUpdate latest = null;
            string prefix = "Flexible-ServicePack-V";

            Regex r = new Regex("^" + prefix + searchFrom.ToStringWithoutServicePack() + ".*\\.exe$", RegexOptions.IgnoreCase);
            foreach (string f in filenames)
            {
                if (r.IsMatch(Helper.GetFilenameFromPathOrUri(f)))
                {
                    FlexVersion version;
                    try
                    {
                        version = FlexVersion.FromFilenameOrUri(f);
                    }
                    catch
                    {
                        Program.Trace.Print(TraceLevel.Verbose, "Invalid service pack filename: " + f);
                        continue;
                    }
                    if (version.CompareTo(searchFrom) > 0 && (latest == null || version.CompareTo(latest.Version) > 0))
                        latest = new FlexUpdate(f, version);
                }
            }
            return latest;
        }

        /// <summary>
        /// A hotfix qualifies only if it equals searchFrom when the service pack letter is ignored
        /// and is still strictly newer; the highest such file wins.
        /// </summary>
        private static FlexUpdate FindLatestHotfix(string[] filenames, FlexVersion searchFrom)
        {
            FlexUpdate latest = null;
            string prefix = "Flexible-HotFix-V";

            Regex r = new Regex("^" + prefix + searchFrom.ToStringWithoutServicePack() + ".*\\.exe$", RegexOptions.IgnoreCase);
            foreach (string f in filenames)
            {
                if (r.IsMatch(Helper.GetFilenameFromPathOrUri(f)))
                {
                    FlexVersion version;
                    try
                    {
                        version = FlexVersion.FromFilenameOrUri(f);
                    }
                    catch
                    {
                        Program.Trace.Print(TraceLevel.Verbose, "Invalid hotfix filename: " + f);
                        continue;
                    }
                    if (version.CompareToWithoutServicePackLetter(searchFrom) == 0)
                    {
                        if (version.CompareTo(searchFrom) > 0)
                        {
                            if (latest == null || version.CompareTo(latest.Version) > 0)
                                latest = new FlexUpdate(f, version);
                        }
                    }
                }
            }
            return latest;
        }

        /// <summary>
        /// Returns patches above searchFrom, oldest first, keeping one per version with the service
        /// pack letter ignored. It returns null if none apply or if a service pack number is
        /// skipped anywhere in the chain.
        /// </summary>
        private static FlexUpdate[] FindPatches(string[] filenames, FlexVersion searchFrom)
        {
            List<FlexUpdate> list = new List<FlexUpdate>();

            Regex r = new Regex("^Flexible-Patch-V" + searchFrom.ToStringWithoutServicePack() + ".*\\.exe$", RegexOptions.IgnoreCase);
            foreach (string f in filenames)
            {
                if (r.IsMatch(Helper.GetFilenameFromPathOrUri(f)))
                {
                    FlexVersion version;
                    try
                    {
                        version = FlexVersion.FromFilenameOrUri(f);
                    }
                    catch
                    {
                        Program.Trace.Print(TraceLevel.Verbose, "Invalid service pack filename: " + f);
                        continue;
                    }
                    list.Add(new FlexUpdate(f, version));
                }
            }

            if (list.Count == 0)
                return null;

            FlexUpdate[] updates = list.ToArray();
            // Sorting by Version and then reversing puts the newest first.
            Array.Sort(updates);
            Array.Reverse(updates);
            list = new List<FlexUpdate>();

            FlexVersion last = null;
            foreach (FlexUpdate upd in updates)
            {
                // The list is descending, so once a version is not above searchFrom, none after it
                // are either.
                if (upd.Version.CompareTo(searchFrom) <= 0)
                    break;
                // last is the newest kept patch; e.g. last at service pack 5 and this one at 3
                // differ by 2, so a step is missing and the whole chain is discarded.
                if (last != null && last.ServicePack - upd.Version.ServicePack > 1)
                {
                    Program.Trace.Print(TraceLevel.Warning, "Missing service pack between " + upd.Version + " and " + last);
                    return null;
                }
                // Later files equal to last when the letter is ignored are dropped, so only the
                // first, newest file of each such version is kept.
                if (last == null || upd.Version.CompareToWithoutServicePackLetter(last) != 0)
                {
                    list.Add(upd);
                    last = upd.Version;
                }
            }

            if (list.Count == 0)
                return null;

            updates = list.ToArray();
            // Restores oldest-first order for the caller.
            Array.Reverse(updates);

            // The oldest patch must be at most one service pack above the baseline; e.g. baseline
            // 2 and first patch 4 gives null.
            if (updates[0].Version.ServicePack - searchFrom.ServicePack > 1)
            {
                Program.Trace.Print(TraceLevel.Warning, "Missing service pack between " + searchFrom + " and " + updates[0].Version);
                return null;
            }

            return updates;
        }
    }
}
