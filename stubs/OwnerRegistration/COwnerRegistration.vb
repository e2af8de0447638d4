' Stand-in for the owner-key registration component (the maker's licence authority, which binds
' a licence key to its owner's name), not to be had here: it refuses every key.
Public Class COwnerRegistration
    ''' <summary>
    ''' Always False: no key is taken as issued to its owner here.
    ''' </summary>
    Public Function IsKeyOK(ByVal szKey As String, ByVal szOwner As String, ByVal szSalt As String) As Boolean
        Return False
    End Function
End Class
