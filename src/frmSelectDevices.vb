Imports System.Collections.Specialized

''' <summary>
''' Chooses the Locations, Location2s and devices whose events are shown (checked) or hidden.
''' Created once at start and shown again by btnFilterDevices, so closing it only hides it.
''' </summary>
Public Class frmSelectDevices

    Private Sub frmSelectDevices_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        lstLocations1.Items.Clear()
        For Each key As String In Util.colLocations1.Keys
            lstLocations1.Items.Add(key, Util.colLocations1(key))
        Next
        lstLocations2.Items.Clear()
        For Each key As String In Util.colLocations2.Keys
            lstLocations2.Items.Add(key, Util.colLocations2(key))
        Next
        lstDevices.Items.Clear()
        For Each key As String In Util.colDevices.Keys
            lstDevices.Items.Add(key, Util.colDevices(key)(8) = "1")
        Next
    End Sub

    ''' <summary>
    ''' The checks go back into the collections that ShouldSkip reads, and the unchecked names into
    ''' the settings that GetDevices and BuildDeviceSubLists read at the next start.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        My.Settings.SavedLoc1 = SaveChecks(lstLocations1, Sub(key, shown) Util.colLocations1(key) = shown)
        My.Settings.SavedLoc2 = SaveChecks(lstLocations2, Sub(key, shown) Util.colLocations2(key) = shown)
        My.Settings.SavedDevices = SaveChecks(lstDevices, Sub(key, shown) Util.colDevices(key)(8) = If(shown, "1", "0"))
        My.Settings.Save()
        Me.Hide()
    End Sub

    Private Function SaveChecks(ByVal lst As CheckedListBox, ByVal store As Action(Of String, Boolean)) As StringCollection
        Dim hidden As New StringCollection
        For i As Integer = 0 To lst.Items.Count - 1
            store(lst.Items(i).ToString, lst.GetItemChecked(i))
            If Not lst.GetItemChecked(i) Then hidden.Add(lst.Items(i).ToString)
        Next
        Return hidden
    End Function

    Private Sub frmSelectDevices_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
