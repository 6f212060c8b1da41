/*
 * Holds one Query-table row as three wrapper fields (InternalRef, DSN and query text) and passes
 * itself to GGLobal.MQuery to insert or delete that row. AddNew and Delete first run a validation
 * step, which the shown checks always pass. They forward GCommit so the store decides whether to
 * use its own transaction. The constructor creates the wrappers and sets them to 0 and empty
 * strings, and FindFiFoQuery fills them in place.
 */
using Microsoft.VisualBasic;
using GBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.InteropServices;

namespace GGQuery
{
    [ProgId("GQuery_NET.GQuery")]
    public class GQuery
    {
        private GBasic.GBDouble mvarInternalRef;
        private GBasic.GBString mvarDSN;
        private GBasic.GBString mvarQuery;

        
        public bool AddNew(ref bool GCommit)
        {
            bool Ok = true;
            Ok = ValidateAddNew();
            if (Ok)
            {
                GQuery self = this;
                // `this` cannot be passed by ref in a class, so a local copy is passed. Any
                // reassignment by the store changes only that local.
                Ok = GGLobal.MQuery.AddNewQuery(ref self, ref GCommit);
            }
            return Ok;
        }

        public bool Delete(ref bool GCommit)
        {
            bool Ok = true;

            Ok = ValidateDelete();
            if (Ok)
            {
                GQuery self = this;
                Ok = GGLobal.MQuery.DeleteQuery(ref self, ref GCommit);
            }

            return Ok;
        }

        public GBasic.GBDouble InternalRef
        {
            get
            {
                return mvarInternalRef;
            }

            set
            {
                mvarInternalRef = value;
            }
        }

        public GBasic.GBString DSN
        {
            get
            {
                return mvarDSN;
            }

            set
            {
                mvarDSN = value;
            }
        }

        public GBasic.GBString Query
        {
            get
            {
                return mvarQuery;
            }

            set
            {
                mvarQuery = value;
            }
        }

        
        private bool Mandatory()
        {
            return true;
        }

        private bool ValidateDelete()
        {
            return true;
        }

        private bool ValidateAddNew()
        {
            return Mandatory();
        }

        private void Class_Initialize_Renamed()
        {
            // The wrappers are created in the constructor before this runs, so setting their
            // values here cannot hit null.
            mvarInternalRef.Value = 0;
            mvarDSN.Value = "";
            mvarQuery.Value = "";
        }

        public GQuery()
        {
            mvarInternalRef = new GBasic.GBDouble();
            mvarDSN = new GBasic.GBString();
            mvarQuery = new GBasic.GBString();
            Class_Initialize_Renamed();
        }

        private void Class_Terminate_Renamed()
        {
            mvarInternalRef = null;
            mvarDSN = null;
            mvarQuery = null;
        }
    }
}
