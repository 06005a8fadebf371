''' <summary>
''' Help and block-diagram pictures of the function pages, looked up by name in the project
''' resources. A name with no picture gives Nothing, which a PictureBox shows as empty.
''' </summary>
Public Module ImageStore
    Public Function GetImage(ByVal name As String) As Image
        Return TryCast(My.Resources.ResourceManager.GetObject(name, My.Resources.Culture), Image)
    End Function
End Module
