/*
 * Gives a COM-visible front end to a database connection and query store that live in GGLobal's
 * static fields; most public methods just forward to GGLobal.MDB or GGLobal.MQuery. The
 * constructor creates a config object and, while GGLobal.InitOk is false, new message, query-store
 * and database objects. Init must succeed before the forwarding methods are used. It starts the
 * base layer, reads GGQuery.ini, loads the message file, then builds the DSN from the configured
 * name plus the active season code and opens the database. ConnectDB and DisconnectDB replace or
 * drop the shared connection.
 */
using Microsoft.VisualBasic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace GGQuery
{
    [ProgId("GGGQuery_NET.GGGQuery")]
    public class GGGQuery
    {
        public GBasic.GError Error_Renamed;
        public string DSN;
        public GBasic.GConfig Config;
        private string DriverType;
        private string PathFile;

        /// <summary>
        /// After DisconnectDB the shared connection is null, so this yields the enum value 0
        /// instead of the connection's type.
        /// </summary>
        public GBasic.GDeclaration.EDBDriverType BaseType => GGLobal.MDB == null ? 0 : GGLobal.MDB.BaseType;

        public bool BeginTransaction()
        {
            return GGLobal.MDB.BeginTransaction();
        }

        /// <summary>
        /// Only the value of result reaches the connection, the same way AddNewQuery and
        /// DeleteQuery pass their Ok flag to close a transaction.
        /// </summary>
        public bool EndTransaction(ref bool result)
        {
            return GGLobal.MDB.EndTransaction(result);
        }

        public bool ExecuteQuery(ref string req)
        {
            return GGLobal.MDB.ExecuteQuery(req);
        }

        public bool ExecuteQueryWithResult(ref string req, ref GBasic.GMDBResultSet result, ref int nbr)
        {
            return GGLobal.MDB.ExecuteQueryWithResult(req, ref result, ref nbr);
        }

        public bool ExecuteQueryWithResultNoNbr(ref string Query, ref GBasic.GMDBResultSet result)
        {
            return GGLobal.MDB.ExecuteQueryWithResultNoNbr(Query, ref result);
        }

        public bool FindFiFoQuery(ref GQuery Query)
        {
            return GGLobal.MQuery.FindFiFoQuery(ref Query);
        }

        /// <summary>
        /// Init runs its setup only while InitOk is false, and InitOk is set true only when every step
        /// succeeded, so a failed setup is retried by calling Init again.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        public bool Init()
        {
            string Req;
            var gB = UpgradeSupport.GBasicGBGlobal_definst.GB;
            bool Ok = true;
            bool ReadFlag;

            if (!GGLobal.InitOk)
            {
                // Error_Renamed stays null until this line runs. GMQuery records its failures
                // through GGLobal.GGQI.Error_Renamed, so that shared instance needs Init to have
                // reached here.
                Ok = gB.Init(true);
                Error_Renamed = gB.Error;
                if (Ok)
                {
                    // The settings file is always <GLocalPath>\LocalIni\GGQuery.ini.
                    Config.Init(gB.GLocalPath + @"\" + "LocalIni" + @"\" + "GGQuery.ini");
                }

                if (Ok)
                {
                    ReadFlag = false;
                    // PathFile first holds the message file's path relative to G7Path. The next
                    // read, under the key GGQuery, overwrites it with the database name base.
                    Ok = Config.ReadString("Database", "Message", "", ref PathFile, ref ReadFlag);
                    if (!Ok)
                    {
                        gB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " GGQuery.ini", GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "");
                    }

                    if (Ok)
                    {
                        // The message file is loaded from G7Path joined with the configured
                        // relative path.
                        Ok = GGLobal.MMessage.Init(gB.G7Path + @"\" + PathFile);
                        if (!Ok)
                        {
                            gB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " GGQuery", GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "");
                        }
                    }
                }
                if (Ok)
                {
                    ReadFlag = false;
                    Ok = Config.ReadString("Database", "GGQuery", "", ref PathFile, ref ReadFlag);
                    if (Ok)
                    {
                        ReadFlag = false;
                        Ok = Config.ReadString("Database", "DriverType", "", ref DriverType, ref ReadFlag);
                    }
                    if (!Ok)
                    {
                        gB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " GGQuery.ini", GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "");
                    }

                    if (Ok)
                    {
                        // The season code is appended to the configured name, so "GGQuery" with
                        // season "24" gives DSN "GGQuery24".
                        DSN = PathFile + gB.ActiveSeasonCode;

                        // A missing DriverType becomes "" and takes the default branch, which only
                        // tries to open the DSN.
                        switch (DriverType ?? "")
                        {
                            case "ACCESS":
                                // For Access, the DSN is opened first. Only if that fails is the
                                // season's local database set up and the open retried.
                                Ok = GGLobal.MDB.Init(DSN);
                                if (!Ok)
                                {
                                    // Each season gets its own folder,
                                    // <GLocalPath>\LOCALDB\<season code>.
                                    string LibPath = gB.GLocalPath + "\\" + "LOCALDB" + "\\" + gB.ActiveSeasonCode;

                                    // Verifions que le repertoire existe
                                    if (!Directory.Exists(LibPath))
                                    {
                                        FileSystem.MkDir(LibPath);
                                    }

                                    // Testons si la FileBase de donnees Query existe
                                    string FileDB = "GGQuery.mdb";
                                    // Dir returns "" when no file matches. The template
                                    // GGQuery.mdb in LOCALDB is then copied into the season
                                    // folder, and an existing copy is never overwritten.
                                    if (FileSystem.Dir(LibPath + "\\" + FileDB) == "")
                                    {
                                        // La copier à partir du repertoire LOCALDB
                                        FileSystem.FileCopy(gB.GLocalPath + "\\" + "LOCALDB" + "\\" + FileDB, LibPath + "\\" + FileDB);
                                    }
                                    Req = "DSN=" + DSN + ";DBQ=" + LibPath + "\\" + FileDB + ";FIL=MS Access";
                                    if ((gB.SystemDB ?? "") != "")
                                    {
                                        Req = Req + ";SystemDB=" + gB.SystemDB;
                                    }

                                    // This registers the DSN against the season's copy of the
                                    // database. The next line overwrites Ok, so only the retried
                                    // open decides the result.
                                    Ok = GBasic.GDsn.MakeDsnAccess(DSN, LibPath + "\\" + FileDB).AddNew(true);
                                    Ok = GGLobal.MDB.Init(DSN);
                                }

                                break;
                            default:
                                Ok = GGLobal.MDB.Init(DSN);
                                break;
                        }
                        if (!Ok)
                        {
                            gB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " GGQuery.mdb", GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "");
                        }
                    }
                }
                // The flag is shared by every instance. After success, later Init calls return
                // true without redoing setup; after a failure, the next call runs all steps again.
                GGLobal.InitOk = Ok;
            }

            return Ok;
        }

        /// <summary>
        /// The old connection is disposed before a new one opens on DSN. DSN is set by Init or by a
        /// caller, since the field is public.
        /// </summary>
        public bool ConnectDB()
        {
            DisconnectDB();
            GGLobal.MDB = new GBasic.GMDB();
            return GGLobal.MDB.Init(DSN);
        }

        /// <summary>
        /// After this, BaseType reports 0. The forwarding methods would then dereference a null
        /// connection until ConnectDB runs.
        /// </summary>
        public void DisconnectDB()
        {
            if (GGLobal.MDB != null)
            {
                GGLobal.MDB.Dispose();
                GGLobal.MDB = null;
            }
        }

        private void Class_Initialize_Renamed()
        {
            Config = new GBasic.GConfig();
            // The shared objects are replaced only while InitOk is false. A new instance built
            // after a successful Init reuses the open connection, but one built before that
            // discards whatever the earlier instances created.
            if (!GGLobal.InitOk)
            {
                GGLobal.MMessage = new GBasic.GMMessage();
                GGLobal.MQuery = new GMQuery();
                GGLobal.MDB = new GBasic.GMDB();
            }
        }

        public GGGQuery()
        {
            Class_Initialize_Renamed();
        }
    }
}
