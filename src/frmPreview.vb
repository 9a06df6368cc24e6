''' <summary>
''' A preview window: on load, the label warns that large data may not all be shown, although
''' conversion and saving still cover all of it. Resizing keeps the text box filling the space below
''' the label.
''' </summary>
Public Class frmPreview

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        '  InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub frmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCaution.Text = "※データ量が大きいと、全てのデータを表示できない場合がありますが、" & vbCrLf & "　変換、保存は全てのデータに対して行われます。"
    End Sub

    Private Sub lblCaution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCaution.Click

    End Sub

    Private Sub frmPreview_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With txtPreview
            ' Starting the text box at the label's height, and subtracting that height, keeps both
            ' controls fully visible at any window size.
            .Top = lblCaution.Height
            .Left = 0
            .Width = Me.ClientSize.Width
            .Height = Me.ClientSize.Height - lblCaution.Height
        End With
    End Sub


    Private Sub txtPreview_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPreview.TextChanged

    End Sub
End Class
