Imports MelviRia.TELROLIXModule.Project
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.TELROLIXModule.Test

''' <summary>
''' The host window: one tab per module form, shown through its ShowForm, and a button that changes
''' the station. As an observer of the session it hands each new station to the forms.
''' </summary>
Public Class FrmHost
    Inherits Form
    Implements IProcessStation

    Private ReadOnly _app As TelrolixAppForm
    Private ReadOnly _project As New FrmProject
    Private ReadOnly _design As New FrmStationDesign
    Private ReadOnly _plan As New FrmStationPlan
    Private ReadOnly _test As New FrmStationTest

    Public Sub New(app As TelrolixAppForm)
        _app = app
        Text = $"TelrolixHost - {app.Account.UserName}"
        Size = New Drawing.Size(1280, 800)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim btnChangeStation As New Button With {.Text = "Change Station", .Dock = DockStyle.Top}
        ' A station that fails to load (its packet file missing, say) is reported; the session keeps the old one.
        AddHandler btnChangeStation.Click, Sub()
                                               Try
                                                   _app.ChangeStation()
                                               Catch ex As Exception
                                                   MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                               End Try
                                           End Sub
        Controls.Add(tabs)
        Controls.Add(btnChangeStation)
        For Each tabName In {"Project", "Station Design", "Station Plan", "Station Test"}
            tabs.TabPages.Add(tabName)
        Next
        _project.ShowForm(tabs.TabPages(0), app.Account)
        _design.ShowForm(tabs.TabPages(1))
        _plan.ShowForm(tabs.TabPages(2))
        _test.ShowForm(tabs.TabPages(3))
        _app.AddStatisticsObserver(Me)
        ' Each form loads when its tab is first shown; show every tab once so all four are loaded
        ' before a station is handed to them.
        AddHandler Shown, Sub()
                              For i = tabs.TabPages.Count - 1 To 0 Step -1
                                  tabs.SelectedIndex = i
                              Next
                          End Sub
    End Sub

    Public Sub StationChanged() Implements IProcessStation.StationChanged
        _design.Station_Changed(_app.ProcessStation)
        _plan.Station_Changed(_app.ProcessStation)
        _test.Station_Changed(_app.ProcessStation)
    End Sub
End Class
