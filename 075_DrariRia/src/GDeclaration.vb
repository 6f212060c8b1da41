''' <summary>
''' Holds the enums the rental code shares: message domain numbers, hour or day durations, rental
''' actions, rent states and the grouping keys of the rental book report. ERentalFunction and
''' ERentState set no values, so their members count up from zero in listed order, and reordering
''' them changes their numbers.
''' </summary>
Public Module GDeclaration
	
	Public Enum EGGRentDomain
		EGRentGMRental = 0
		EGRentGMGuarantee = 1
		EGRentFrmMainRental = 2
		EGRentFrmRental = 3
		EGRentTypeDuration = 4
		EGRentFrmRentArticle = 5
		EGRentFrmReturnArticle = 6
		EGRentFrmReturn = 7
		EGRentGDrariRia = 8
		EGRentFrmGuarantee = 9
		EGRentFrmRemainDetail = 10
		EGDDGStatus = 11
		EGDDGReportRentalBook = 12
		EGRentFrmReturnWithoutBadge = 13
		EGRentFrmChoicebadge = 14
		EUIDDRentalStock = 15
	End Enum
	
	Public Enum ETypeDuration
		ETDHour = 0
		ETDDay = 1
	End Enum
	
	Public Enum ERentalFunction
		ERFRental
		ERFAdditionnal
		ERFReturn
		ERFReturnWithoutBadge
	End Enum
	
	Public Enum ERentState
		ERSRent
		ERSStock
		ERSLost
		ERSOther
		ERSPrevRent 'Pour Editer le status
	End Enum
	
	Public Enum ERentalBookGrpCriteria
		ETBGCClient = 0
		ETBGCArticleType = 1
		ETBGCArticle = 2
		ETBGCDate = 3
		ETBGCStatus = 4
		ETBGCPriceGroup = 5
		ETBGCBadgeNumber = 6
		ETBGCArticleFamily = 7
	End Enum
	
	''' <summary>The message domains frmReturn reads: its own, and the duration-type labels.</summary>
	Public Enum EMessage
		''' <summary>
		''' EMessage takes two domain values, 4 and 7, so each member casts straight to the matching
		''' EGGRentDomain member.
		''' </summary>
		EMessageGeneral = EGGRentDomain.EGRentTypeDuration
		EMessageReturn = EGGRentDomain.EGRentFrmReturn
	End Enum
	
End Module
