Imports System.IO
Imports System.Reflection

''' <summary>
''' What a person does with the controls: answers their file dialogs and counts what they raise.
''' </summary>
Friend Module Person

    ''' <summary>
    ''' Runs the action while a timer answers each dialog it opens: the path goes into the "File name"
    ''' box and the button is clicked; a question whether to replace a file is answered OK.
    ''' </summary>
    Sub Answer(path As String, button As String, action As Action)
        Dim answered = False
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim forms = Application.OpenForms.OfType(Of Form)().ToList()
                    Dim ok = forms.SelectMany(Function(f) f.Controls.OfType(Of Button)()).FirstOrDefault(Function(b) b.Text = "OK")
                    If ok IsNot Nothing Then
                        ok.PerformClick()
                        Return
                    End If
                    For Each dialog In forms
                        Dim box = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                        If box IsNot Nothing AndAlso Not answered Then
                            answered = True
                            box.Text = path
                            ' Clicked from the dialog's own queue, so that this tick ends and the next
                            ' can answer the question that the click may ask.
                            dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick))
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ''' <summary>A new file in a folder of its own, holding the given lines.</summary>
    Function NewFile(name As String, ParamArray lines() As String) As String
        Dim folder = Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())).FullName
        Dim path = System.IO.Path.Combine(folder, name)
        If lines.Length > 0 Then File.WriteAllLines(path, lines)
        Return path
    End Function
End Module

''' <summary>Counts how often a control raises one of its events.</summary>
Friend Class Raised
    Public Count As Integer

    Sub New(control As Object, eventName As String)
        Dim info As EventInfo = control.GetType().GetEvent(eventName)
        info.AddEventHandler(control, [Delegate].CreateDelegate(info.EventHandlerType, Me, "Hit"))
    End Sub

    Public Sub Hit()
        Count += 1
    End Sub
End Class
