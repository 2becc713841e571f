Imports BrireTia

' These start and set the priority of processes of their own: build.sh runs them inside a PID
' namespace of their own, where no other process can be seen.
Public Class EngineTests

    <Fact>
    Public Sub ACorePassRaisesTheListedProcessesAndTheGamesEndGivesTheSnapshotBack()
        ' These are copies of sleep under the listed names, so the engine is expected to count one
        ' game, one media and one office process.
        Dim game As Process = StartNamed("quake3")
        Dim media As Process = StartNamed("winamp")
        Dim office As Process = StartNamed("explorer")
        ' This is read before the engine runs. All three copies start at the same class, so this
        ' one value serves as the starting priority of both media and office.
        Dim before As ProcessPriorityClass = PriorityOf(media)
        Try
            Dim engine As New Engine_2
            Dim snapshot As New DefaultSystemProcess
            ' As Core does with boost on: rescan, snapshot for a game, then set.
            engine.donewmonitorlist()
            Assert.True(engine.isbusy)
            Assert.True(engine.game)
            snapshot.GetDefaults()
            engine.setMonitorProcess()
            engine.SetSystemProcess()
            ' The three counters are compared as one array, so a failure shows all of them
            ' together.
            Assert.Equal(New Integer() {1, 1, 1}, New Integer() {engine.games_counter, engine.Media_Counter, engine.office_counter})
            Assert.Equal(ProcessPriorityClass.AboveNormal, PriorityOf(game))
            Assert.Equal(ProcessPriorityClass.High, PriorityOf(media))
            Assert.Equal(ProcessPriorityClass.BelowNormal, PriorityOf(office))

            ' The game ends before checkthelist runs. That pass must then find the game gone and
            ' report it dead.
            EndAll(game)
            engine.checkthelist()
            Assert.False(engine.game)
            Assert.True(engine.gameisdead)
            ' The snapshot was taken before any change, so restoring it must undo both the raise
            ' of media and the lowering of office.
            snapshot.setbackpriority()
            Assert.Equal(before, PriorityOf(media))
            Assert.Equal(before, PriorityOf(office))
        Finally
            ' A failed assert could leave the copies of sleep running for 600 seconds, so all
            ' three are ended here.
            EndAll(game, media, office)
        End Try
    End Sub

    <Fact>
    Public Sub SmartRaisesGamesToTheTopAndTheExcludeListLeavesNamesOut()
        ResetRegistry()
        ' One excluded name goes under \list, and SizeList gives how many numbered entries are
        ' read.
        SetConfig("0", "winamp", "\list")
        SetConfig("SizeList", 1, "\list")
        Dim game As Process = StartNamed("quake3")
        Dim media As Process = StartNamed("winamp")
        Dim before As ProcessPriorityClass = PriorityOf(media)
        Try
            Dim engine As New Engine_2 With {.smart = True, .useUserList = True}
            engine.getUserList()
            ' Timer3's rescan leaves a new process to Core's next pass.
            engine.checkthelist()
            Assert.False(engine.isbusy)
            engine.donewmonitorlist()
            ' Names are upper-cased, and winamp is left out because the exclude list holds it.
            Assert.Equal(New Object() {"QUAKE3"}, engine.myMonitorList.ToArray())
            engine.setMonitorProcess()
            Assert.Equal(ProcessPriorityClass.RealTime, PriorityOf(game))
            Assert.Equal(before, PriorityOf(media))

            ' Once nothing monitored runs, the engine recovers.
            EndAll(game)
            engine.checkthelist()
            Assert.False(engine.isbusy)
            Assert.True(engine.recover)
        Finally
            EndAll(game, media)
        End Try
    End Sub

    <Fact>
    Public Sub BoostForRaisesTheForegroundProcessOnly()
        Dim front As Process = StartNamed("editor")
        ' No file means no foreground process, so BoostFor leaves Active at "False". Writing the
        ' editor's id makes it the foreground process.
        Dim pidFile As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "foreground.pid")
        Try
            Dim engine As New Engine_2
            IO.File.Delete(pidFile)
            engine.BoostFor()
            Assert.Equal("False", engine.Active)
            IO.File.WriteAllText(pidFile, front.Id.ToString())
            engine.BoostFor()
            Assert.Equal("True", engine.Active)
            Assert.Equal(ProcessPriorityClass.AboveNormal, PriorityOf(front))
        Finally
            IO.File.Delete(pidFile)
            EndAll(front)
        End Try
    End Sub
End Class
