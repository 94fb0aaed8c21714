Imports System.Threading

''' <summary>
''' Test helper: closes the message boxes that a checked error path shows, and keeps their texts.
''' Use: Using Boxes As New MessageBoxes() ... Boxes.Texts ... End Using
''' </summary>
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly m_Watcher As Thread
    Private m_Stop As Boolean

    Public Sub New()
        m_Watcher = New Thread(AddressOf Watch) With {.IsBackground = True}
        m_Watcher.Start()
    End Sub

    Private Sub Watch()
        Do Until m_Stop
            Thread.Sleep(50)
            Try
                ' ToList takes a snapshot of the open forms; if the collection changes meanwhile,
                ' the InvalidOperationException caught below drops only this pass, and the next
                ' pass scans again.
                For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Box.GetType().Name = "MessageBoxForm" AndAlso Box.Visible Then
                        ' The text starts from the base type's Text property; a non-public
                        ' msgbox_text field, when the form has one, replaces it.
                        Dim Text As String = CStr(Box.GetType().BaseType.GetProperty("Text").GetValue(Box))
                        Dim Field = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If Field IsNot Nothing Then Text = CStr(Field.GetValue(Box))
                        SyncLock Texts
                            Texts.Add(Text)
                        End SyncLock
                        ' The close runs on the box's own UI thread through BeginInvoke, with OK
                        ' set first as the dialog's result.
                        Box.BeginInvoke(New MethodInvoker(Sub()
                                                              Box.DialogResult = DialogResult.OK
                                                              Box.Close()
                                                          End Sub))
                        ' This pause lets the posted close run before the next scan could see the
                        ' box still visible.
                        Thread.Sleep(200)
                    End If
                Next
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Stop = True
        ' Join waits for the current pass to finish, so Texts is complete once the Using block
        ' ends.
        m_Watcher.Join()
    End Sub
End Class
