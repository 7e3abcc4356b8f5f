''' <summary>
''' Answers the program's message boxes while it lives, as a user would: presses the button with
''' the text given, and keeps each box's text.
''' </summary>
Public Class Komunikaty
    Implements IDisposable

    Public ReadOnly Teksty As New List(Of String)
    Private ReadOnly Przycisk As String
    Private WithEvents Zegar As New Timer With {.Interval = 50}

    Public Sub New(Optional Przycisk As String = "OK")
        Me.Przycisk = Przycisk
        Zegar.Start()
    End Sub

    Private Sub Zegar_Tick(sender As Object, e As EventArgs) Handles Zegar.Tick
        For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If okno.GetType().Name <> "MessageBoxForm" Then Continue For
            Teksty.Add(CStr(okno.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(okno)))
            For Each przycisk As Button In okno.Controls.OfType(Of Button)()
                If przycisk.Text = Me.Przycisk Then przycisk.PerformClick() : Exit For
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zegar.Dispose()
    End Sub
End Class
