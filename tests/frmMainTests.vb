<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMain as a user does.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    Private ReadOnly form As New frmMain

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StartEnablesOnlyOpenAndTheCheckedOptions()
        Assert.True(form.btnOpen.Enabled AndAlso form.chkPeriod.Enabled AndAlso form.chkComma.Enabled)
        Assert.False(form.btnConvert.Enabled OrElse form.btnSave.Enabled)
        Assert.True(form.chkPeriod.Checked AndAlso form.chkComma.Checked)
        Assert.NotNull(form.picLogo.Image)
        Assert.NotNull(form.Icon)
    End Sub

End Class
