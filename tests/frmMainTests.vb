<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMain as a user does: through its buttons, its file dialogs and dropped files.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Sample puts digits in every form the conversion treats: full-width runs, lone half-width
    ''' digits, a decimal with a full-width period, a number with a full-width comma, and digits
    ''' among Latin letters.
    ''' </summary>
    Const Sample As String = "価格は１２３円、個数は5個、比率は３．５％、合計は１，２３４円です。a5b12 x"
    ''' <summary>
    ''' Runs of two or more digits become half-width and lone digits full-width. For example, １２３
    ''' becomes 123, 5 becomes ５, ３．５ becomes 3.5 and a5b12 becomes a５b12.
    ''' </summary>
    Const Converted As String = "価格は123円、個数は５個、比率は3.5％、合計は1,234円です。a５b12 x"

    Private ReadOnly form As New DropForm
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>frmMain with a way in to its drop handler, as a drop on the window has.</summary>
    Private Class DropForm
        Inherits frmMain
        ''' <summary>
        ''' The DragEventArgs carries zero key state and coordinates; only the data matters to the
        ''' handler.
        ''' </summary>
        Public Sub Drop(ByVal data As IDataObject)
            OnDragDrop(New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
        End Sub
    End Class

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own shown form and
    ''' empty folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(folder)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The open forms are copied into an array first, because disposing them changes the
        ' collection being enumerated. The folder is deleted only after the forms, and whatever
        ' files they hold, are gone.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
        Directory.Delete(folder, True)
    End Sub

    Private Function WriteFile(ByVal text As String) As String
        Dim file As String = Path.Combine(folder, Path.GetRandomFileName())
        ' The file is written as UTF-8 without a byte order mark, so the save tests can compare
        ' raw bytes.
        IO.File.WriteAllText(file, text, New UTF8Encoding(False))
        Return file
    End Function

    Private Function Preview() As String
        ' Single throws unless exactly one preview window is open.
        Return Application.OpenForms.OfType(Of frmPreview)().Single().txtPreview.Text
    End Function

    ''' <summary>Drops a new file with this text on the window and converts it; returns its name.</summary>
    Private Function DropAndConvert(ByVal text As String) As String
        Dim file As String = WriteFile(text)
        form.Drop(New DataObject(DataFormats.FileDrop, {file}))
        form.btnConvert.PerformClick()
        Return file
    End Function

    ''' <summary>
    ''' Clicks, one after another as they appear, the buttons with these texts in the dialogs that
    ''' the next click opens.
    ''' </summary>
    Private Shared Sub Answer(ByVal ParamArray buttons() As String)
        Dim pending As New Queue(Of String)(buttons)
        ' A Windows Forms timer ticks on the UI thread while a modal dialog runs its own message
        ' loop. So Answer must be called before the click that opens the dialog, because that
        ' click blocks until the dialog closes.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim button As Button = Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.Controls.OfType(Of Button)()).
                    FirstOrDefault(Function(b) b.Visible AndAlso b.Text = pending.Peek())
                ' No matching button is visible yet, so the same text is tried again on the next
                ' tick.
                If button Is Nothing Then Return
                pending.Dequeue()
                If pending.Count = 0 Then timer.Dispose()
                ' Clicked once the tick has returned, so that the timer can answer a dialog that the
                ' click opens.
                button.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
            End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub StartEnablesOnlyOpenAndTheCheckedOptions()
        Assert.True(form.btnOpen.Enabled AndAlso form.chkPeriod.Enabled AndAlso form.chkComma.Enabled)
        Assert.False(form.btnConvert.Enabled OrElse form.btnSave.Enabled)
        Assert.True(form.chkPeriod.Checked AndAlso form.chkComma.Checked)
        Assert.NotNull(form.picLogo.Image)
        Assert.NotNull(form.Icon)
    End Sub

    <Fact>
    Public Sub OpenShowsTheChosenFileAndEnablesConvertOnly()
        form.cdlOF.FileName = WriteFile(Sample)
        ' Cancelling the dialog must leave the form as it was, with no preview.
        Answer("Cancel")
        form.btnOpen.PerformClick()
        Assert.False(form.btnConvert.Enabled)
        Assert.Empty(Application.OpenForms.OfType(Of frmPreview)())

        Answer("Open")
        form.btnOpen.PerformClick()
        Assert.Equal(Sample, Preview())
        Assert.True(form.btnConvert.Enabled)
        Assert.False(form.btnSave.Enabled)
    End Sub

    <Fact>
    Public Sub DropOpensTheFirstFileAndIgnoresOtherData()
        ' Plain text rather than a file list is ignored.
        form.Drop(New DataObject(DataFormats.Text, Sample))
        Assert.False(form.btnConvert.Enabled)

        form.Drop(New DataObject(DataFormats.FileDrop, {WriteFile(Sample), WriteFile("other")}))
        Assert.Equal(Sample, Preview())
        Assert.True(form.btnConvert.Enabled)

        ' A file too long to read fails after it is opened; it is closed and nothing else changes.
        Dim big As String = WriteFile("")
        Using stream As New FileStream(big, FileMode.Open)
            ' 3L << 30 is 3,221,225,472 bytes, more than Integer.MaxValue, so a length computed as
            ' Integer overflows.
            stream.SetLength(3L << 30)
        End Using
        Assert.Throws(Of OverflowException)(Sub() form.Drop(New DataObject(DataFormats.FileDrop, {big})))
        ' Opening with FileShare.None succeeds only if the form released its handle.
        IO.File.Open(big, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        Assert.True(form.btnOpen.Enabled AndAlso form.btnConvert.Enabled)
        Assert.Equal(Sample, Preview())

        ' With the old preview closed, the next drop must open a new one.
        Application.OpenForms.OfType(Of frmPreview)().Single().Close()
        form.Drop(New DataObject(DataFormats.FileDrop, {WriteFile("other")}))
        Assert.Equal("other", Preview())
    End Sub

    <Fact>
    Public Sub ConvertMakesSingleDigitsFullWidthAndRunsHalfWidth()
        DropAndConvert(Sample)
        Assert.Equal(Converted, Preview())
        Assert.True(form.btnSave.Enabled)

        ' A lone digit is full-width even at the very start and end of the text.
        DropAndConvert("5")
        Assert.Equal("５", Preview())
        DropAndConvert("")
        Assert.Equal("", Preview())
    End Sub

    <Fact>
    Public Sub ConvertWithoutTheOptionsSplitsNumbersAtPeriodAndComma()
        form.chkPeriod.Checked = False
        form.chkComma.Checked = False
        DropAndConvert(Sample)
        Assert.Equal("価格は123円、個数は５個、比率は３．５％、合計は１，234円です。a５b12 x", Preview())
    End Sub

    <Fact>
    Public Sub ConvertPreviewsOnlyTheFirst15000Characters()
        ' The text is 15,001 characters, and the trailing digit falls outside the preview.
        DropAndConvert(New String("x"c, 15000) & "5")
        Assert.Equal(New String("x"c, 15000), Preview())
    End Sub

    <Fact>
    Public Sub SaveWritesTheConvertedTextInTheEncodingRead()
        DropAndConvert(Sample)
        form.cdlSF.FileName = Path.Combine(folder, "saved.txt")
        Answer("Save")
        form.btnSave.PerformClick()
        ' The source had no byte order mark, so the output must be the same UTF-8 without one.
        Assert.Equal(Encoding.UTF8.GetBytes(Converted), IO.File.ReadAllBytes(form.cdlSF.FileName))
    End Sub

    <Fact>
    Public Sub SaveOverALongerFileLeavesOnlyTheConvertedText()
        Dim file As String = DropAndConvert(Sample)
        form.cdlSF.FileName = file
        ' The second answer covers the further dialog that saving over an existing file opens.
        Answer("Save", "OK")
        form.btnSave.PerformClick()
        ' Converted is shorter in UTF-8 than Sample, so any leftover bytes from the old file would
        ' show here.
        Assert.Equal(Converted, IO.File.ReadAllText(file))
    End Sub

End Class
