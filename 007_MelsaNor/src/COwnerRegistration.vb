''' <summary>
''' Checks that a licence key was issued to its owner.
''' </summary>
Public Class COwnerRegistration
    ''' <summary>
    ''' True only when the key, dashes and case aside, is the MD5 digest of the owner's name and the
    ''' salt; an empty key or owner is never OK.
    ''' </summary>
    Public Function IsKeyOK(ByVal szKey As String, ByVal szOwner As String, ByVal szSalt As String) As Boolean
        If Trim(szKey) = "" Or Trim(szOwner) = "" Then Return False
        Return LCase(Replace(Trim(szKey), "-", "")) = DigestStrToHexStr(Trim(szOwner) & szSalt)
    End Function
End Class
