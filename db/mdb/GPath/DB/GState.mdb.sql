-- GState.mdb of the data folder (GPath\DB): an empty copy of its model, ModelDB\GState.mdb.
.read G7Path/ModelDB/GState.mdb.sql
