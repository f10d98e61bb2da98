Option Explicit On
Option Strict On

Imports System.Linq

Friend Class frmOptions

    ''' <summary>
    ''' Checkbox bindings write into My.Settings on every change, so saving here fixes the state
    ''' that Reload returns to on cancel.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'save current settings (so, that restore works)
        My.Settings.Save()
    End Sub

    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor

        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The bindings have already copied the checkbox states into the settings; this only
            ' persists them.
            My.Settings.Save()
        Else
            'remove all data bindings from all controls (to prevent binding of new user settings)
            'uses an stack to prevent recursion
            Dim stack As New Stack(Of Control)(Me.Controls.Cast(Of Control))
            While stack.Count > 0
                Dim current = stack.Pop
                current.DataBindings.Clear()
                For Each inner As Control In current.Controls
                    stack.Push(inner)
                Next
            End While
            'restore settings (i.e. revert all changes since dialog open)
            My.Settings.Reload()
        End If
    End Sub

End Class
