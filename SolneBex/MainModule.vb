Imports System.IO.Ports
Imports SolneBex.clsConfigClass

Partial Module MainModule


End Module
