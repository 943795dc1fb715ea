Imports System.IO
Imports System.Text
Imports Xunit

Public Class StartTests

    ''' <summary>
    ''' Runs cyveRia.exe under mono from the test output folder with HOME set to the given folder,
    ''' so settings and cyveRiaLocation.txt land there; output lines arrive on another thread, hence
    ''' the SyncLock around the shared StringBuilder.
    ''' </summary>
    Private Shared Function StartCyveRia(ByVal home As String, ByVal output As StringBuilder) As Process
        Dim info As New ProcessStartInfo("mono", "cyveRia.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True,
                                                                      .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("HOME") = home
        Dim p As New Process With {.StartInfo = info}
        AddHandler p.OutputDataReceived, Sub(s, e)
                                             SyncLock output
                                                 output.AppendLine(e.Data)
                                             End SyncLock
                                         End Sub
        p.Start()
        p.BeginOutputReadLine()
        Return p
    End Function

    Private Shared Function Starts() As Integer
        ' Serves as a start counter; the rerun waits for 2 because the server log still holds the
        ' first run's entry.
        Return Server.Log.ToArray().Count(Function(l) l.LogText Like "cyveRia:T* Started")
    End Function

    <Fact>
    Public Sub StartConnectsAndQuitEndsIt_SecondStartHandsOver_SettingsUpgradedOnce()
        Dim home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim output As New StringBuilder
        Dim first As Process = StartCyveRia(home, output)
        Try
            PumpUntil(Function() Starts() = 1)
            Dim text As String = output.ToString()
            ' A fresh HOME makes the first run report New Version Detected, and the rerun in the
            ' same HOME must not.
            Assert.Contains("New Version Detected.", text)
            Assert.Contains("cyveRia Configuration Settings stored in folder:", text)
            Assert.Contains("Connecting to server at 127.0.0.1", text)
            Assert.Contains("Homeseer Connection Successful", text)
            Assert.EndsWith("cyveRia.exe", File.ReadAllText(Path.Combine(home, "cyveRiaLocation.txt")))
            Assert.Contains(Server.Log.ToArray(), Function(l) l.LogText Like "Plug-in cyveRia instance T* connected")

            Dim secondOutput As New StringBuilder
            Dim second As Process = StartCyveRia(home, secondOutput)
            ' A second instance exits within 30 seconds without starting and leaves the first one
            ' running.
            Assert.True(second.WaitForExit(30000))
            Assert.DoesNotContain("cyveRia Starting", secondOutput.ToString())
            Assert.False(first.HasExited)

            ' The server's quit command ends the running instance.
            Server.Command("quit")
            Assert.True(first.WaitForExit(30000))
            Assert.Contains("Now terminating cyveRia.exe", output.ToString())

            output.Clear()
            first = StartCyveRia(home, output)
            PumpUntil(Function() Starts() = 2)
            Assert.Contains("Connecting to server at 127.0.0.1", output.ToString())
            Assert.DoesNotContain("New Version Detected.", output.ToString())
            Server.Command("quit")
            Assert.True(first.WaitForExit(30000))
        Finally
            ' Kills a still-running instance so a failed assertion leaves no process behind.
            If Not first.HasExited Then first.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowTellsHomeSeerAndEndsTheWaitingLoop()
        Dim form As cyveRia = NewForm(show:=True)
        form.Close()
        ' Closing the form sets HSPI.bShutDown and writes cyveRia Closing to the server log; the
        ' flag is shared, so it is cleared for later tests.
        Assert.True(HSPI.bShutDown)
        Assert.Contains(Server.Log.ToArray(), Function(l) l.LogType = "cyveRia" AndAlso l.LogText = "cyveRia Closing")
        HSPI.bShutDown = False
    End Sub

    <Fact>
    Public Sub ConnectionDialogRefusesColon()
        Dim dialog As New frmConnection
        dialog.txtHsComputer.Text = "a:b"
        ' A colon never stays in txtHsComputer: assigning a:b keeps only a, and inserting b into
        ' a: gives ab.
        Assert.Equal("a", dialog.txtHsComputer.Text)
        dialog.txtHsComputer.Text = "a:"
        dialog.txtHsComputer.SelectedText = "b"
        Assert.Equal("ab", dialog.txtHsComputer.Text)
    End Sub
End Class
