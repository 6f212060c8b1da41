-- GReportRental.mdb of the data folder (GPath\DB): an empty copy of its model, ModelDB\GReportRental.mdb.
.read G7Path/ModelDB/GReportRental.mdb.sql
