' Handles COM registration and disposal for the add-in class. The COM registration attributes make
' RegisterFunction run when the assembly is registered and UnregisterFunction when it is
' unregistered. Registration writes CodeBase values under the class's InprocServer32 key and an
' Outlook add-ins entry under the current user, and unregistration deletes entries again. Any
' error in either step is shown in a message box instead of being raised. The Dispose pair
' releases the shared Outlook application wrapper once.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Class Addin

    ' Registers the add-in.
    <ComRegisterFunction()>
    Public Shared Sub RegisterFunction(ByVal type As Type)
        Try
            Dim addinAssembly As Assembly = Assembly.GetAssembly(GetType(Addin))

            Dim classesRootKey As RegistryKey = Nothing

            ' The CodeBase is written twice, first under a subkey named by the assembly version
            ' and then under the unversioned key.
            classesRootKey = Registry.ClassesRoot.CreateSubKey("CLSID\\{" + type.GUID.ToString().ToUpper() + "}\\InprocServer32\\" + My.Application.Info.Version.ToString())
            classesRootKey.SetValue("CodeBase", addinAssembly.CodeBase)
            classesRootKey.Close()

            classesRootKey = Registry.ClassesRoot.CreateSubKey("CLSID\\{" + type.GUID.ToString().ToUpper() + "}\\InprocServer32")
            classesRootKey.SetValue("CodeBase", addinAssembly.CodeBase)
            classesRootKey.Close()

            classesRootKey = Registry.ClassesRoot.CreateSubKey("Interface\\{000C0601-0000-0000-C000-000000000046}")
            ' The default value is set only when the key has none, so an existing value is left as
            ' it is.
            Dim defaultValue As String = CStr(classesRootKey.GetValue(""))
            If IsNothing(defaultValue) Then
                classesRootKey.SetValue("", "Office .NET Framework Lockback Bypass Key")
            End If
            classesRootKey.Close()

            ' Mark the add-in to load at startup.
            Registry.CurrentUser.CreateSubKey(REGISTRY_PATH).Close()
            ' The key is first created and closed, then reopened writable so that the values can
            ' be set.
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(REGISTRY_PATH, True)
            ' A LoadBehavior of 3 asks Outlook to load the add-in now and at every startup.
            key.SetValue("LoadBehavior", 3)
            key.SetValue("FriendlyName", My.Application.Info.ProductName)
            key.SetValue("Description", My.Application.Info.Description)
            key.Close()

        Catch ex As Exception
            ' The message puts two line breaks before and after the "Details:" label and then adds
            ' the exception text.
            Dim msg As String = _
                String.Format("{1}{1}Details:{1}{1}{0}", _
                              ex.Message, _
                              Environment.NewLine)

            ' The error is only reported to the user; it is not rethrown, so the registration call
            ' itself does not fail.
            MessageBox.Show("An error occured." + msg, "Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ' Unregisters the add-in.
    <ComUnregisterFunction()>
    Public Shared Sub UnregisterFunction(ByVal type As Type)
        Try
            Registry.ClassesRoot.DeleteSubKey("CLSID\\{" + type.GUID.ToString().ToUpper() + "}\\Programmable", False)
            ' Passing False to DeleteSubKey stops a missing key from throwing.
            Registry.CurrentUser.DeleteSubKey(REGISTRY_PATH, False)
        Catch ex As Exception
            Dim msg As String = _
                String.Format("{1}{1}Details:{1}{1}{0}", _
                              ex.Message, _
                              Environment.NewLine)

            MessageBox.Show("An error occured." + msg, "Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try
    End Sub

    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Later calls find disposedValue already set and release nothing, so the application
        ' wrapper is disposed at most once.
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose of other state (managed).
                If Application IsNot Nothing Then
                    Application.Dispose()
                    _application = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
    ' This Sub is added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' The finalizer is suppressed because cleanup has already been done here.
        GC.SuppressFinalize(Me)
    End Sub

End Class
