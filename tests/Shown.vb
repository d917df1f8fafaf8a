Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows a dialog for real and acts on it from a Windows Forms timer started before ShowDialog,
''' as a user would, through the controls' own events.
''' </summary>
Module Shown

    ''' <summary>
    ''' Runs act on the open dialog form, closes the form if act left it open, and returns what
    ''' ShowDialog returned. An exception thrown by act is thrown again after the dialog closed.
    ''' </summary>
    Public Function Run(ByVal dlg As fgDialog.fgDialog, ByVal act As Action(Of Form)) As Int32
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, _
            Sub()
                timer.Stop()
                Dim frm As Form = Application.OpenForms("frmMain")
                Try
                    act(frm)
                Catch ex As Exception
                    failure = ex
                End Try
                If frm.Visible Then frm.Close()
            End Sub
        timer.Start()
        Dim intResult As Int32 = dlg.ShowDialog()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("Failed in the open dialog", failure)
        Return intResult
    End Function

    Public Function Find(ByVal frm As Form, ByVal name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Raises a control's protected On... event method, as the window system does.</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, _
            New Type() {e.GetType()}, Nothing).Invoke(ctl, New Object() {e})
    End Sub

    Public Function Mouse(ByVal x As Int32, ByVal y As Int32) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

End Module

''' <summary>Sets the thread's culture for a Using block and puts the old one back.</summary>
Public Class Culture
    Implements IDisposable

    Private ReadOnly old As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal name As String)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = old
    End Sub

End Class
