''' <summary>
''' Tests start the real application loop, inspect the main window from an Application.Idle
''' callback, then compare its check boxes against My.Settings both in memory and after reloading
''' stored values.
''' </summary>
Public Class AppTests

    ' Runs the program's own My.Application; act gets the main window once it is up, then it is closed.
    Private Shared Sub RunApp(act As Action(Of Form))
        Dim handler As EventHandler = Nothing
        handler = Sub()
                      ' Idle fires repeatedly, so the handler detaches itself first and the action
                      ' runs only once.
                      RemoveHandler Application.Idle, handler
                      Dim window = My.Application.OpenForms(0)
                      act(window)
                      window.Close()
                  End Sub
        AddHandler Application.Idle, handler
        ' Run blocks until the application shuts down, so RunApp returns only after the handler's
        ' close has taken effect.
        My.Application.Run(New String() {})
    End Sub

    Private Shared Function Box(window As Form, name As String) As CheckBox
        Return CType(window.Controls(name), CheckBox)
    End Function

    <Fact>
    Public Sub WindowShowsStoredValuesAndTickingSetsTheOption()
        My.Settings.Chd = False
        My.Settings.Unick = True
        My.Settings.Log = False
        Dim shown As Boolean() = Nothing
        RunApp(Sub(window)
                   ' Read before ticking Chd, which otherwise would already show True here.
                   shown = {Box(window, "Chd").Checked, Box(window, "Unick").Checked, Box(window, "Log").Checked}
                   Box(window, "Chd").Checked = True
               End Sub)
        Assert.Equal({False, True, False}, shown)
        Assert.True(My.Settings.Chd)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowSavesTheOptions()
        My.Settings.Chd = False
        My.Settings.Unick = True
        My.Settings.Log = False
        ' Stores a known baseline so the reload below can only see the new values if they were
        ' saved during the run.
        My.Settings.Save()
        RunApp(Sub(window)
                   Box(window, "Chd").Checked = True
                   Box(window, "Unick").Checked = False
                   Box(window, "Log").Checked = True
               End Sub)
        My.Settings.Reload()
        Assert.Equal({True, False, True}, {My.Settings.Chd, My.Settings.Unick, My.Settings.Log})
    End Sub
End Class
