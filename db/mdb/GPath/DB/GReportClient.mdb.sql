-- GReportClient.mdb of the data folder (GPath\DB): an empty copy of its model, ModelDB\GReportClient.mdb.
.read G7Path/ModelDB/GReportClient.mdb.sql
