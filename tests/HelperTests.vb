' The stand-in's record is shared, so no two tests may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests share the static record in [Function], so this base constructor, which xUnit runs before
''' every test, empties the calls and answers and unpauses the game; with no answer set, Call(Of T)
''' hands back the default of T.
''' </summary>
Public MustInherit Class NativeTest
    Protected ReadOnly car As New Vehicle With {.Name = "ADMIRAL"}

    Public Sub New()
        [Function].Calls.Clear()
        [Function].Results.Clear()
        Game.Paused = False
    End Sub

    ''' <summary>
    ''' Passes only when the recorded natives match the expected ones exactly in count and order,
    ''' each given as the name followed by its arguments; Sees() with nothing asserts that no native
    ''' was called.
    ''' </summary>
    Protected Sub Sees(ParamArray calls As Object()())
        Assert.Equal(calls, [Function].Calls)
    End Sub
End Class

Public Class HelperTests
    Inherits NativeTest

    <Fact>
    Public Sub PaintsVehicle()
        SetCarColor(car, 1, 2)
        SetExtraCarColor(car, 3, 4)
        SetCarLivery(car, 5)
        Sees({"CHANGE_CAR_COLOUR", car, 1, 2}, {"SET_EXTRA_CAR_COLOURS", car, 3, 4}, {"SET_CAR_LIVERY", car, 5})
    End Sub

    <Fact>
    Public Sub ReadsLivery()
        [Function].Results("GET_CAR_LIVERY") = 3
        Assert.Equal(3, GetCarLivery(car))
        Sees({"GET_CAR_LIVERY", car})
    End Sub

    <Fact>
    Public Sub ChecksStoppedAndSteers()
        [Function].Results("IS_CAR_STOPPED") = True
        Assert.True(IsStopped(car))
        SetSteering(car, 0.5F)
        Sees({"IS_CAR_STOPPED", car}, {"SET_VEHICLE_STEER_BIAS", car, 0.5F})
    End Sub

    <Fact>
    Public Sub ReadsGameState()
        For Each name In {"GET_MISSION_FLAG", "DID_SAVE_COMPLETE_SUCCESSFULLY", "IS_MISSION_COMPLETE_PLAYING"}
            [Function].Results(name) = True
        Next
        ' And, unlike AndAlso, evaluates all three helpers, so all three natives reach the record
        ' that Sees checks.
        Assert.True(MissionFlag() And IsSaveSuccesfull() And IsMissionCompleted())
        Sees({"GET_MISSION_FLAG"}, {"DID_SAVE_COMPLETE_SUCCESSFULLY"}, {"IS_MISSION_COMPLETE_PLAYING"})
    End Sub

    ''' <summary>
    ''' The value 9 names no GameEpisode member, so that case checks the fallback name.
    ''' </summary>
    <Theory>
    <InlineData(GameEpisode.GTAIV, "Niko")>
    <InlineData(GameEpisode.TBOGT, "Luis")>
    <InlineData(GameEpisode.TLAD, "Johnny")>
    <InlineData(9, "Unk")>
    Public Sub NamesPlayerByEpisode(episode As GameEpisode, name As String)
        Game.CurrentEpisode = episode
        Assert.Equal(name, PlayerName())
    End Sub

    <Fact>
    Public Sub ReadsGameText()
        [Function].Results("GET_STRING_FROM_TEXT_FILE") = "Admiral"
        Assert.Equal("Admiral", FriendlyName(car))
        Assert.Equal("Admiral", GetGXTString("CAR"))
        ' FriendlyName passes the vehicle's Name, "ADMIRAL", as the text key.
        Sees({"GET_STRING_FROM_TEXT_FILE", "ADMIRAL"}, {"GET_STRING_FROM_TEXT_FILE", "CAR"})
    End Sub
End Class
