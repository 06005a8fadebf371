Imports SolneBex.clsConfigClass

''' <summary>
''' Declares a module with no members, importing the shared members of clsConfigClass.
''' </summary>
Module Modules_Websocket

End Module
