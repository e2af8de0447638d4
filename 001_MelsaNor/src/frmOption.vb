''' <summary>
''' Shown by checkStatus when archives and other items are selected together.
''' </summary>
Public Class frmOption

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Hide()
            If rbExtract.Checked Then
                ' As checkStatus's archive branches do; the lists of the kinds CombineZCRB does
                ' not name are empty.
                Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
                progressThread.Start()
                Application.DoEvents()
                For T As Integer = 1 To arrZipPath.GetUpperBound(0)
                    ModZipExtract.ExtractZip(arrZipPath(T))
                Next
                For T2 As Integer = 1 To arrCabPath.GetUpperBound(0)
                    ModCabExtract.ExtractCab(arrCabPath(T2))
                Next
                For Y2 As Integer = 1 To arrRarPath.GetUpperBound(0)
                    ModRarExtract.ExtractRar(arrRarPath(Y2))
                Next
                boolExtractProgress = True
            Else
                ' The compress options pack arrPath, the items that are not archives.
                frmCompressOption1.ShowDialog()
            End If
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
