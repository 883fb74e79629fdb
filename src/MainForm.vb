''' <summary>
''' Creates three check boxes stacked 25 pixels apart, each two-way bound to the My.Settings
''' property of the same name, updating it as soon as Checked changes.
''' </summary>
Public Class MainForm
    Inherits Form

    Public Sub New()
        Dim names = {"Chd", "Unick", "Log"}
        For i = 0 To names.Length - 1
            Dim box As New CheckBox With {.Name = names(i), .Text = names(i), .Left = 10, .Top = 10 + 25 * i}
            box.DataBindings.Add("Checked", My.Settings, names(i), False, DataSourceUpdateMode.OnPropertyChanged)
            Controls.Add(box)
        Next
    End Sub
End Class
