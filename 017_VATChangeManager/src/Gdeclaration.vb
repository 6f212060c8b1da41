''' <summary>
''' Creates one shared instance of each global object, visible throughout the assembly.
''' </summary>
Module Gdeclaration
    Friend MyGbasic As New GBasic.GBGlobal
    Friend MyGdata As New GData.GDGlobal

End Module
