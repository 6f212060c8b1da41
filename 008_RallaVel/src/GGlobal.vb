''' <summary>
''' Holds state shared across the whole project: an initialization flag, several GBasic objects, a
''' contract object, one constant and a GRallaVel reference.
''' </summary>
Module GGlobal

	Public InitOK As Boolean
	Public MMessage As GBasic.GMMessage
	Public Config As GBasic.GConfig
	Public MDB As GBasic.GMDB
	Public MReservationContract As GMRallaVelContract

	'SI
	Public Const CONTROL As Short = 1

    Public GDCGRI As GRallaVel

End Module
