Option Strict On
Public Class frmMain

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化ステートメントを InitializeComponent() 呼び出しの後に追加します。

    End Sub

    '******************************************************************************************
    'メンバー
    '
    Private s As String
    ''' <summary>
    ''' One preview window is reused for every file; OpenText makes a new one only once the user
    ''' has closed it.
    ''' </summary>
    Private frmPreview As New frmPreview


    '******************************************************************************************
    'エントリーポイント
    '
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        '何も選択されずに閉じた場合はそのままプロシージャを終える
        If Me.cdlOF.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return
        OpenText(Me.cdlOF.FileName)
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click


        ' DoEvents runs for every character during conversion, so the buttons are disabled first
        ' to stop clicks from starting a second open, convert or save on s.
        Me.ChangeEnabled(False)

        '処理速度に優れるか！
        Me.s = Me.nasConvert(s)
        With Me.frmPreview
            ' Only the first 15000 characters are previewed; s keeps the full text for saving.
            If s.Length >= 15000 Then
                .txtPreview.Text = s.Substring(0, 15000)
            Else
                .txtPreview.Text = s
            End If

            ' Leaves the caret at the start with nothing selected.
            .txtPreview.SelectAll()
            .txtPreview.Select(0, 0)
        End With


        '終了
        Me.ChangeEnabled(True)

        'ビープ音で終了を知らせる
        Beep()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        '何も選択されずに閉じた場合はそのままプロシージャを終える
        If Me.cdlSF.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return

        '保存
        Dim fileNum As Integer = FreeFile()
        ChangeEnabled(False)
        ' A failed write still closes the file and turns the controls back on.
        Try
            ' Binary mode keeps whatever a longer file held beyond the new text, so an existing file
            ' (the dialog has confirmed the overwrite) is removed first.
            If GetFileExistence(Me.cdlSF.FileName) Then Kill(Me.cdlSF.FileName)
            ' The legacy file functions read and write the text through the system default code page,
            ' so the saved file uses the same encoding as the one that was read.
            FileOpen(fileNum, Me.cdlSF.FileName, OpenMode.Binary)
            FilePut(fileNum, s)
        Finally
            FileClose(fileNum)
            ChangeEnabled(True)
        End Try

        '保存完了を告げるビープ音
        Beep()

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The designer does not set AllowDrop on picLogo as it does on the other controls, so it
        ' is set here.
        Me.picLogo.AllowDrop = True

        ' At start no text is loaded, so only opening and the two options are usable.
        ChangeEnabled(False)
        Me.btnOpen.Enabled = True
        Me.chkComma.Enabled = True
        Me.chkPeriod.Enabled = True

    End Sub

    Private Sub OpenText(ByVal filename As String)

        '開く
        Dim fileNum As Integer = FreeFile()
        ' A failed read still closes the file, and the controls are turned off only after the
        ' read, so that a failure leaves them as they were.
        Try
            FileOpen(fileNum, filename, OpenMode.Binary)

            '読み込みと閉じ込み
            Me.s = InputString(fileNum, CInt(LOF(fileNum)))
        Finally
            FileClose(fileNum)
        End Try
        ChangeEnabled(False)

        'プレビュー画面に表示
        If Me.frmPreview.IsDisposed Then Me.frmPreview = New frmPreview
        With Me.frmPreview
            If s.Length >= 15000 Then
                .txtPreview.Text = s.Substring(0, 15000)
            Else
                .txtPreview.Text = s
            End If

            .txtPreview.SelectAll()
            .txtPreview.Select(0, 0)
            .Show()
        End With

        Me.ChangeEnabled(True)
        ' Saving stays off after opening until conversion runs; btnConvert_Click enables it again.
        Me.btnSave.Enabled = False


    End Sub

    '******************************************************************************************
    '操作 ON/OFF
    Private Sub ChangeEnabled(ByVal val As Boolean)
        With Me
            .btnConvert.Enabled = val
            .btnOpen.Enabled = val
            .btnSave.Enabled = val
            .chkComma.Enabled = val
            .chkPeriod.Enabled = val
        End With
    End Sub

    ''' <summary>
    ''' Returns strTarget with single digits in full-width and longer runs in half-width. All digits
    ''' are first made half-width, so the neighbour checks only need to look at half-width
    ''' characters.
    ''' </summary>
    Private Function nasConvert(ByVal strTarget As String) As String
        'フラグ
        Dim ON_ As Boolean = True


        Dim c() As Char = strTarget.ToCharArray()

        Dim i As Integer
        Dim strlen As Integer = UBound(c) + 1

        Me.lblStatus.Text = "process 1/2"

        'すべての数字を半角に
        AllNumToHankaku(c)

        '1桁目 (an empty text has none, and a one-character text has no second)
        If strlen > 0 AndAlso Me.IsNum(c(0)) = ON_ AndAlso (strlen = 1 OrElse Not Me.IsNum(c(1))) Then
            c(0) = NumToZenkaku(c(0))
        End If


        Me.lblStatus.Text = "process 2/2"
        ' 2～n-2 桁目

        For i = 1 To strlen - 2
            ' A character becomes full-width only when neither neighbour counts as numeric. For
            ' example, "a5b12" becomes "a５b12", and with chkPeriod on, "3.5" stays half-width
            ' because the period joins the digits.
            If Me.IsNum(c(i)) = ON_ AndAlso Not (Me.IsNum(c(i - 1)) OrElse IsNum(c(i + 1))) Then
                c(i) = NumToZenkaku(c(i))
            End If

            ' Progress scales the index to 0..100. For example, with strlen 201 and i 100, the
            ' value is 100 * 100 \ 200 = 50.
            Me.pbar.Value = i * 100 \ (strlen - 1)
            System.Windows.Forms.Application.DoEvents()
        Next

        'n 桁目 (a text shorter than two characters was dealt with as the first)
        If strlen > 1 AndAlso Me.IsNum(c(strlen - 1)) = ON_ AndAlso Not (Me.IsNum(c(strlen - 2))) Then
            c(strlen - 1) = NumToZenkaku(c(strlen - 1))
        End If
        Me.pbar.Value = 100
        System.Windows.Forms.Application.DoEvents()

        Me.lblStatus.Text = "待機中"
        Me.pbar.Value = 100
        System.Windows.Forms.Application.DoEvents()

        Return New String(c)

    End Function

    ''' <summary>
    ''' Full-width period and comma are normalised only when their option is on, so IsNum later
    ''' treats them as number parts. For example, "１．５" ends as "1.5".
    ''' </summary>
    Private Sub AllNumToHankaku(ByRef c() As Char)
        Dim ON_ As Boolean = True

        Dim i As Integer
        Dim strlen As Integer = UBound(c) + 1

        For i = 0 To strlen - 1
            Select Case c(i)
                Case "０"c
                    c(i) = "0"c
                Case "１"c
                    c(i) = "1"c
                Case "２"c
                    c(i) = "2"c
                Case "３"c
                    c(i) = "3"c
                Case "４"c
                    c(i) = "4"c
                Case "５"c
                    c(i) = "5"c
                Case "６"c
                    c(i) = "6"c
                Case "７"c
                    c(i) = "7"c
                Case "８"c
                    c(i) = "8"c
                Case "９"c
                    c(i) = "9"c
            End Select

            If Me.chkPeriod.Checked = ON_ AndAlso c(i) = "．"c Then
                c(i) = "."c
            End If

            If Me.chkComma.Checked = ON_ AndAlso c(i) = "，"c Then
                c(i) = ","c
            End If

            ' Max keeps a one-character text from dividing by zero.
            Me.pbar.Value = i * 100 \ Math.Max(strlen - 1, 1)
            System.Windows.Forms.Application.DoEvents()

        Next

    End Sub


    ''' <summary>
    ''' This is called only where IsNum is true, so a non-digit here is a period or comma whose
    ''' option is on. chkNotZenkaku is hidden and unchecked by default; when it is checked, such
    ''' characters come back unchanged. Digits of other scripts, which Char.IsDigit also accepts,
    ''' always come back unchanged.
    ''' </summary>
    Private Function NumToZenkaku(ByVal ch As Char) As Char
        Dim ON_ As Boolean = True

        Select Case ch
            Case "0"c
                Return "０"c
            Case "1"c
                Return "１"c
            Case "2"c
                Return "２"c
            Case "3"c
                Return "３"c
            Case "4"c
                Return "４"c
            Case "5"c
                Return "５"c
            Case "6"c
                Return "６"c
            Case "7"c
                Return "７"c
            Case "8"c
                Return "８"c
            Case "9"c
                Return "９"c
            Case Else
                If Me.chkNotZenkaku.Checked = False Then

                    If Me.chkPeriod.Checked = ON_ AndAlso ch = "."c Then
                        Return "．"c
                    End If
                    If Me.chkComma.Checked = ON_ AndAlso ch = ","c Then
                        Return "，"c

                    End If
                Else
                    Return ch
                End If
        End Select
        Return ch

    End Function

    Private Function IsNum(ByVal ch As Char) As Boolean
        Dim ON_ As Boolean = True

        ' Char.IsDigit also accepts full-width digits, but AllNumToHankaku has already turned
        ' those into half-width before this is called.
        If Char.IsDigit(ch) = ON_ Then Return True

        If Me.chkPeriod.Checked = ON_ AndAlso ch = "."c Then Return True
        If Me.chkComma.Checked = ON_ AndAlso ch = ","c Then Return True

        Return False

    End Function

    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        ' DragEnter accepts any data, so drops that are not files are ignored here.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then Return
        ' The controls are off while a conversion runs; a file that its DoEvents let in here would
        ' be overwritten by the old text when the conversion ends.
        If Me.btnOpen.Enabled = False Then Return

        Dim filename As String
        ' Only the first dropped file is opened; the Return ends the loop after it.
        For Each filename In CType(e.Data.GetData(DataFormats.FileDrop), System.Array)

            OpenText(filename)
            Return
        Next
    End Sub

    Private Sub frmMain_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub btnOpen_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnOpen.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub btnConvert_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnConvert.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub btnSave_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnSave.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub chkPeriod_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles chkPeriod.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub chkComma_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles chkComma.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub Label1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub lblStatus_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblStatus.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub picLogo_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picLogo.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub btnOpen_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnOpen.DragDrop
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub btnConvert_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnConvert.DragDrop
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub btnSave_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnSave.DragDrop
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub chkPeriod_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles chkPeriod.DragDrop
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub chkComma_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles chkComma.DragDrop
        frmMain_DragDrop(sender, e)

    End Sub

    Private Sub Label1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub lblStatus_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblStatus.DragDrop
        frmMain_DragDrop(sender, e)
    End Sub

    Private Sub picLogo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picLogo.DragDrop
        frmMain_DragDrop(sender, e)

    End Sub
End Class
