''' <summary>
''' Made in an AppDomain of its own whose base folder is the tests' output folder, laid out as
''' the program's and ending with a separator as the program expects. Drives one Boite_dialogue
''' through its own handlers.
''' </summary>
Public Class FormHost
    Inherits MarshalByRefObject

    Private ReadOnly form As New Boite_dialogue()
    Private chosenFile As String
    Private WithEvents dialogTimer As New Timer With {.Interval = 200}

    ''' <summary>The control of that name; controls cross into the tests' domain as proxies.</summary>
    Public Function Control(name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Calls a handler of the form. A file dialog that it opens is answered with chosenFile, or
    ''' cancelled when that is Nothing; so is the one of Show.
    ''' </summary>
    Public Sub Click(handler As String, Optional chosenFile As String = Nothing)
        Answering(chosenFile, Sub() Method(handler).Invoke(form, {form, EventArgs.Empty}))
    End Sub

    ''' <summary>Shows the window, which runs its Load handler as the program does.</summary>
    Public Sub Show(Optional chosenFile As String = Nothing)
        Answering(chosenFile, AddressOf form.Show)
    End Sub

    Private Sub Answering(chosenFile As String, action As Action)
        Me.chosenFile = chosenFile
        dialogTimer.Start()
        Try
            action()
        Finally
            dialogTimer.Stop()
        End Try
    End Sub

    ''' <summary>Returns what a KeyPress handler leaves of the key, "" when it swallows it.</summary>
    Public Function KeyPress(handler As String, key As Char) As String
        Dim e As New KeyPressEventArgs(key)
        Method(handler).Invoke(form, {form, e})
        Return If(e.Handled, "", e.KeyChar.ToString())
    End Function

    Private Shared Function Method(name As String) As MethodInfo
        Return GetType(Boite_dialogue).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Private Sub AnswerDialog(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f IsNot Boite_dialogue)
        If dialog Is Nothing Then Return
        dialogTimer.Stop()
        Dim buttons = dialog.Controls.OfType(Of Button)()
        If chosenFile Is Nothing Then
            buttons.First(Function(b) b.Text = "Cancel").PerformClick()
        Else
            dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = chosenFile
            buttons.First(Function(b) b.Text = "Open").PerformClick()
        End If
    End Sub

End Class
