/*
 * Holds the settings for an update run, namely message texts, service pack paths and applications
 * to restart, and stores them as XML through XmlSerializer. Save writes every public field, and
 * Get reads them back. Get returns null when the file does not exist. AppCommand pairs an
 * executable name with optional arguments.
 */
using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;
using System.IO;
using GBasicCS;
using Torvozo.Internationalization;

namespace GUIUpdate
{
    public class UpdateParam
    {
        public string MsgUpdateFailed;
        public string MsgUpdateDone;
        public string MsgUpdating;
        public string MsgUpdateTitle;
        public string MsgClose;

        public string[] ServicePacks;
        public AppCommand[] RestartApps;

        public void Save(string filename)
        {
            XmlSerializer xs = new XmlSerializer(typeof(UpdateParam));
            // FileMode.Create replaces any existing file of that name.
            FileStream f = new FileStream(filename, FileMode.Create);

            xs.Serialize(f, this);
            f.Close();
        }

        public static UpdateParam Get(string Filename)
        {
            if (!File.Exists(Filename))
            {
                return null;
            }

            FileStream f = new FileStream(Filename, FileMode.Open);

            XmlSerializer xs = new XmlSerializer(typeof(UpdateParam));
            UpdateParam param = (UpdateParam)xs.Deserialize(f);
            f.Close();
            return param;
        }
    }

    public class AppCommand
    {
        public string Filename;
        public string Arguments;

        /// <summary>
        /// XmlSerializer needs this parameterless constructor to build the RestartApps entries when
        /// reading.
        /// </summary>
        public AppCommand()
        {
        }

        public AppCommand(string filename, string arguments)
        {
            Filename = filename;
            Arguments = arguments;
        }

        public AppCommand(string filename)
        {
            Filename = filename;
            Arguments = null;
        }
    }
}
