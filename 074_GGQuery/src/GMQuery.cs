/*
 * Reads, inserts and deletes rows of the Query table (InternalRef, DSN, query) through GGLobal.MDB
 * and records failures on GGLobal.GGQI.Error_Renamed. FindFiFoQuery takes the row with the
 * smallest InternalRef and copies it into a GQuery. AddNewQuery inserts a row under a fresh
 * InternalRef from the base layer. DeleteQuery removes the row with the GQuery's InternalRef. When
 * GCommit is true, the insert or delete runs inside its own transaction, closed with the
 * statement's success flag; otherwise the caller manages the transaction.
 */
using GBasic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.InteropServices;

namespace GGQuery
{
    [ProgId("GMQuery_NET.GMQuery")]
    public class GMQuery
    {
        private enum Error_Renamed
        {
            EFindQuery,
        }

        public bool FindFiFoQuery(ref GQuery Query)
        {
            GBasic.GMDBResultSet rs = default, minRs = default;
            bool Ok = true;

            string sSdtFreeQuery = "SELECT min(InternalRef) AS IR   ";
            sSdtFreeQuery = sSdtFreeQuery + " FROM Query ";
            int RowNbr = 0;
            // This aggregate returns the smallest InternalRef, or NULL when the table has no rows.
            Ok = GGLobal.MDB.ExecuteQueryWithResult(sSdtFreeQuery, ref minRs, ref RowNbr);

            // On an empty table the second query is skipped and RowNbr keeps the first query's
            // count. If that count is 1, the method returns false below without recording an
            // error.
            if (Ok & !(Information.IsDBNull(minRs.get_rdoColumns("IR").Value)))
            {
                sSdtFreeQuery = "SELECT InternalRef,DSN,query ";
                sSdtFreeQuery = sSdtFreeQuery + " FROM Query ";
                // The minimum is pasted into the WHERE clause, so a minimum of 42 gives "... WHERE
                // InternalRef = 42".
                sSdtFreeQuery = Conversions.ToString(Operators.ConcatenateObject(sSdtFreeQuery + " WHERE InternalRef = ", minRs.get_rdoColumns("IR").Value));
                Ok = GGLobal.MDB.ExecuteQueryWithResult(sSdtFreeQuery, ref rs, ref RowNbr);
            }

            if (Ok)
            {
                // Exactly one matching row is required. Zero or duplicate rows are recorded as a
                // fatal error.
                if ((RowNbr != 1))
                {
                    GGLobal.GGQI.Error_Renamed.Init(ref GGLobal.MMessage, 0, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMQuery", "FindFiFoQuery", "", "", 0, "");
                    Ok = false;
                }
                else if (!(Information.IsDBNull(minRs.get_rdoColumns("IR").Value)))
                {
                    // The row's values are written into the GQuery's existing wrapper objects,
                    // which are not replaced.
                    Query.InternalRef.Value = Conversions.ToDouble(rs.get_rdoColumns("InternalRef").Value);
                    Query.DSN.SQLToVB(rs.get_rdoColumns("DSN").Value);
                    Query.Query.SQLToVB(rs.get_rdoColumns("query").Value);
                }
                else
                {
                    Ok = false;
                }
            }
            else
            {
                // A failed query is also recorded as fatal.
                GGLobal.GGQI.Error_Renamed.Init(ref GGLobal.MMessage, 0, 0, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMQuery", "FindFiFoQuery", "", "", 0, "");
            }

            // rs and minRs are each closed whenever they were opened.
            if (rs != null)
            {
                rs.Close();
            }
            if (minRs != null)
            {
                minRs.Close();
            }

            return Ok;
        }

        public bool AddNewQuery(ref GQuery Query, ref bool GCommit)
        {
            string sSdtFreeQuery;
            GBasic.GMDB MDB = GGLobal.MDB;
            GError Error = GGLobal.GGQI.Error_Renamed;
            bool Ok = true;
            double internalRef = UpgradeSupport.GBasicGBGlobal_definst.GB.InternalRef();

            sSdtFreeQuery = " INSERT INTO Query (InternalRef,DSN,query) ";
            // The statement takes the form "INSERT INTO Query (InternalRef,DSN,query) VALUES (<new
            // ref>,<DSN as SQL>,<query as SQL>)".
            sSdtFreeQuery = sSdtFreeQuery + " VALUES (" + Conversions.ToString(internalRef);
            sSdtFreeQuery = sSdtFreeQuery + "," + Query.DSN.VBtoSQL();
            sSdtFreeQuery = sSdtFreeQuery + "," + Query.Query.VBtoSQL();
            sSdtFreeQuery = sSdtFreeQuery + ")";

            if (GCommit)
            {
                Ok = MDB.BeginTransaction();
            }
            if (Ok)
            {
                Ok = MDB.ExecuteQuery(sSdtFreeQuery);
            }
            if (GCommit)
            {
                // Whenever GCommit is set, EndTransaction runs. It receives Ok as false if
                // BeginTransaction or the insert failed.
                MDB.EndTransaction(Ok);
            }

            if (!Ok)
            {
                Error.Class = "GMQuery";
                Error.Method = "AddNewQuery";
                // On failure the shared error object gets this class, method and an Info string
                // made of the generated reference and the DSN.
                Error.Info = Conversions.ToString(internalRef) + " " + Query.DSN.Value;
            }

            return Ok;
        }

        public bool DeleteQuery(ref GQuery Query, ref bool GCommit)
        {
            bool Ok = true;
            string sSdtFreeQuery;
            GBasic.GMDB MDB = GGLobal.MDB;
            GBasic.GError Error = GGLobal.GGQI.Error_Renamed;

            if (GCommit)
            {
                Ok = MDB.BeginTransaction();
            }

            // The row is identified only by the object's InternalRef; DSN appears only in the
            // error info.
            double InternalRef = Query.InternalRef.Value;
            if (Ok)
            {
                sSdtFreeQuery = "DELETE FROM Query";
                sSdtFreeQuery = sSdtFreeQuery + " WHERE InternalRef = " + Conversions.ToString(InternalRef);
                Ok = MDB.ExecuteQuery(sSdtFreeQuery);
            }

            if (GCommit)
            {
                // As in AddNewQuery, the transaction is closed with the success flag even when
                // BeginTransaction failed.
                MDB.EndTransaction(Ok);
            }

            if (!Ok)
            {
                Error.Class = "GMQuery";
                Error.Method = "DeleteQuery";
                Error.Info = Conversions.ToString(Query.InternalRef.Value) + " " + Query.DSN.Value;
            }

            return Ok;
        }
    }
}
