''' <summary>
''' Checks that after a resize the preview text box sits directly under the caution label and fills
''' the rest of the client area.
''' </summary>
Public Class frmPreviewTests

    <Fact>
    Public Sub ResizeKeepsTheTextFillingTheAreaBelowTheCaution()
        Using preview As New frmPreview
            preview.Show()
            preview.ClientSize = New Size(300, 200)
            Dim top As Integer = preview.lblCaution.Height
            Assert.Equal(New Rectangle(0, top, 300, 200 - top), preview.txtPreview.Bounds)
        End Using
    End Sub

End Class
