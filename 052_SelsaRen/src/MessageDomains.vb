''' <summary>
''' The message domains and codes (GDeclaration) under the names the age bracket window uses: its
''' own texts, and the list of signs its two sign boxes show, starting on "greater than".
''' </summary>
Friend Enum eSelsaRen
    frmNewAgeSection = GDeclaration.ESelsaRenDomain.EGSTGMLfrmNewAgeSection
End Enum
Friend Enum GENUMCredit
    Signe = GDeclaration.ESelsaRenDomain.EGSTGMLSignList
End Enum
Friend Enum GENUMCreditSign
    Supérieur = GDeclaration.ESignList.ECLSup
End Enum
