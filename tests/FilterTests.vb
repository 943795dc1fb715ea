Imports System.Collections.Specialized
Imports Xunit

Public Class FilterTests

    ''' <summary>
    ''' Sets an item's check by its text; text not in the list gives index -1, which SetItemChecked
    ''' rejects with an exception.
    ''' </summary>
    Private Shared Sub Check(ByVal list As CheckedListBox, ByVal item As String, ByVal shown As Boolean)
        list.SetItemChecked(list.Items.IndexOf(item), shown)
    End Sub

    <Fact>
    Public Sub HiddenDevicesAreReceivedButNotProcessedUntilShownAgain()
        Dim form As cyveRia = NewForm()
        ' The fresh filter form stored in Util is the one btnFilterDevices shows.
        Util.SelectedDevicesForm = New frmSelectDevices
        Dim filter As frmSelectDevices = Util.SelectedDevicesForm
        Click(form.btnFilterDevices)
        Check(filter.lstLocations1, "Kitchen", False)
        Check(filter.lstDevices, "Upstairs Bedroom Lamp", False)
        Click(filter.btnSave)
        Assert.False(filter.Visible)
        ' Save stores the unchecked, hidden names: Kitchen in SavedLoc1 and the lamp in
        ' SavedDevices, with an empty collection rather than Nothing for SavedLoc2.
        Assert.Equal({"Kitchen"}, Global.cyveRia.My.Settings.SavedLoc1.Cast(Of String).ToArray())
        Assert.Equal(0, Global.cyveRia.My.Settings.SavedLoc2.Count)
        Assert.Equal({"Upstairs Bedroom Lamp"}, Global.cyveRia.My.Settings.SavedDevices.Cast(Of String).ToArray())

        form.UpdateDevices(Ev(1024, "A1", 1, 0, 12))
        form.UpdateDevices(Ev(1024, "B1", 100, 0, 21))
        form.UpdateDevices(Ev(64, "B2", "shown", 22))
        ' All three events are received, but only ref 22 is processed: ref 12 sits in the hidden
        ' Kitchen and ref 21 is the hidden lamp.
        Assert.Equal({"3", "1"}, {form.txtEventsReceived.Text, form.txtEventsProcessed.Text})
        Assert.Equal("22|Upstairs Bedroom Temperature|||shown", Row(form, 0))

        Click(form.btnFilterDevices)
        Assert.False(filter.lstLocations1.GetItemChecked(filter.lstLocations1.Items.IndexOf("Kitchen")))
        Check(filter.lstLocations1, "Kitchen", True)
        Check(filter.lstDevices, "Upstairs Bedroom Lamp", True)
        Click(filter.btnSave)
        form.UpdateDevices(Ev(1024, "B1", 0, 100, 21))
        ' Row 0 still holds the earlier event, so the lamp's row is row 1.
        Assert.Equal("21|Upstairs Bedroom Lamp|100=On|0=Off|", Row(form, 1))
        Assert.Equal(0, Global.cyveRia.My.Settings.SavedDevices.Count)

        Click(form.btnFilterDevices)
        ' Closing hides the filter form without disposing it, so it can be opened again.
        filter.Close()
        Assert.False(filter.IsDisposed Or filter.Visible)
    End Sub

    <Fact>
    Public Sub SavedChoiceIsReadBackByGetDevicesAndBuildDeviceSubLists()
        Dim form As cyveRia = NewForm()
        ' Saved and reloaded settings are what GetDevices and BuildDeviceSubLists read back.
        Global.cyveRia.My.Settings.SavedLoc2 = New StringCollection From {"Outside"}
        Global.cyveRia.My.Settings.SavedDevices = New StringCollection From {"Downstairs Kitchen Door Sensor"}
        Global.cyveRia.My.Settings.Save()
        Global.cyveRia.My.Settings.Reload()
        Util.colDevices.Clear()
        Util.colLocations1.Clear()
        Util.colLocations2.Clear()
        form.GetDevices()
        form.BuildDeviceSubLists()
        Assert.Equal({True, False, True}, {Util.colLocations1("Garage"), Util.colLocations2("Outside"), Util.colLocations2("Upstairs")})
        ' Field 8 marks each device hidden with 0 or shown with 1: the door sensor is hidden by
        ' name, while the ceiling light stays shown.
        Assert.Equal({"0", "1"}, {Util.colDevices("Downstairs Kitchen Door Sensor")(8), Util.colDevices("Downstairs Kitchen Ceiling Light")(8)})
        form.UpdateDevices(Ev(1024, "A2", 1, 0, 15))
        form.UpdateDevices(Ev(1024, "C1", 100, 0, 30))
        form.UpdateDevices(Ev(1024, "A1", 100, 0, 12))
        Assert.Equal({"3", "1"}, {form.txtEventsReceived.Text, form.txtEventsProcessed.Text})
    End Sub
End Class
