-- ReportArticle.mdb of the data folder (GPath\DB): an empty copy of its model, ModelDB\ReportArticle.mdb.
.read G7Path/ModelDB/ReportArticle.mdb.sql
