Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives the modal windows that a call opens: each message box is closed and its text kept;
''' every other form is handed to the test's handler, once, when it is first seen.
''' </summary>
Public Class Dialogs
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly handler As Action(Of Form)
    Private ReadOnly answer As DialogResult
    Private failure As Exception

    Private Sub New(handler As Action(Of Form), answer As DialogResult)
        Me.handler = handler
        Me.answer = answer
    End Sub

    ''' <summary>Runs the action; a message box is answered with its button for answer, or closed when answer is None.</summary>
    Public Shared Function Run(action As Action, Optional handler As Action(Of Form) = Nothing, Optional answer As DialogResult = DialogResult.None) As Dialogs
        Dim d As New Dialogs(handler, answer)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, AddressOf d.Tick
            t.Start()
            action()
        End Using
        If d.failure IsNot Nothing Then Throw New Exception("The dialog handler failed.", d.failure)
        Return d
    End Function

    Private Sub Handle(f As Form)
        Try
            handler(f)
        Catch ex As Exception
            ' A failing handler must not leave its modal form open.
            If failure Is Nothing Then failure = ex
            f.Close()
        End Try
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If field IsNot Nothing Then
                Messages.Add(CStr(field.GetValue(f)))
                If answer <> DialogResult.None Then f.DialogResult = answer Else f.Close()
            ElseIf handler IsNot Nothing Then
                ' Run after this tick, so that a message box the handler raises is closed by a later tick.
                f.BeginInvoke(New MethodInvoker(Sub() Handle(f)))
            End If
        Next
    End Sub
End Class
