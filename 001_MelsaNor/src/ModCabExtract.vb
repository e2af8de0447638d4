' Unpacks a cabinet archive into a sibling folder named after it; any exception is reported in a
' modal message box.
Imports System.IO
Module ModCabExtract
	Private WithEvents CabFile As CabLib.Extract
	Public Function ExtractCab(ByVal strpath As String)
		Try
			Dim di As New FileInfo(strpath)
			CabFile = New CabLib.Extract
			' For example, C:\a\b.cab gives C:\a\b\.
			Dim strDest As String = di.DirectoryName & "\" & Path.GetFileNameWithoutExtension(di.FullName)
			If Right(strDest, 1) <> "\" Then strDest = strDest & "\"
			CabFile.ExtractFile(di.FullName, strDest)
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.ApplicationModal)
		End Try
	End Function
End Module
