Imports System.Windows.Forms

''' <summary>
''' Answers the modal dialogs (message boxes included) that the code under test opens: a
''' WinForms timer, which also ticks inside a dialog's own loop, hands each one to the answer
''' (by default it is closed) and keeps its text in Vistos.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Private WithEvents Relogio As New Timer With {.Interval = 100}
    Private ReadOnly Resposta As Action(Of Form)
    Public ReadOnly Vistos As New List(Of String)
    Public ReadOnly Titulos As New List(Of String)

    Public Sub New(Optional ByVal resposta As Action(Of Form) = Nothing)
        Me.Resposta = resposta
        Relogio.Start()
    End Sub

    Private Sub Relogio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Relogio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim campo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Vistos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
            Titulos.Add(f.Text)
            If Resposta IsNot Nothing AndAlso campo Is Nothing Then
                Resposta(f)
            ElseIf f.InvokeRequired Then
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Else
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Stop()
        Relogio.Dispose()
    End Sub
End Class
