' Mostly thin wrappers that forward their arguments unchanged to named game natives through
' Function.Call and return whatever the native gives back. They cover vehicle colours, livery,
' steering bias and stopped state, mission and save status, and text-file string lookups.
' PlayerName is the exception and reads Game.CurrentEpisode instead of calling a native. No member
' keeps state, so they can be called in any order.
Imports GTA
Imports GTA.Native

Public Module Helper

    ''' <summary>
    ''' Both colour values are passed straight to the native, with no range check here.
    ''' </summary>
    Public Sub SetCarColor(veh As Vehicle, col1 As Integer, col2 As Integer)
        [Function].Call("CHANGE_CAR_COLOUR", veh, col1, col2)
    End Sub

    Public Sub SetExtraCarColor(veh As Vehicle, col1 As Integer, col2 As Integer)
        [Function].Call("SET_EXTRA_CAR_COLOURS", veh, col1, col2)
    End Sub

    Public Sub SetCarLivery(veh As Vehicle, livery As Integer)
        [Function].Call("SET_CAR_LIVERY", veh, livery)
    End Sub

    Public Function GetCarLivery(veh As Vehicle) As Integer
        Return [Function].Call(Of Integer)("GET_CAR_LIVERY", veh)
    End Function

    Public Function MissionFlag() As Boolean
        Return [Function].Call(Of Boolean)("GET_MISSION_FLAG")
    End Function

    Public Function IsSaveSuccesfull() As Boolean
        Return [Function].Call(Of Boolean)("DID_SAVE_COMPLETE_SUCCESSFULLY")
    End Function

    Public Function PlayerName() As String
        ' "Unk" stays the result whenever the current episode matches none of the three cases
        ' below.
        Dim result As String = "Unk"
        Select Case Game.CurrentEpisode
            Case GameEpisode.GTAIV
                result = "Niko"
            Case GameEpisode.TBOGT
                result = "Luis"
            Case GameEpisode.TLAD
                result = "Johnny"
        End Select

        Return result
    End Function

    Public Function IsStopped(veh As Vehicle) As Boolean
        Return [Function].Call(Of Boolean)("IS_CAR_STOPPED", veh)
    End Function

    Public Sub SetSteering(veh As Vehicle, bias As Single)
        [Function].Call("SET_VEHICLE_STEER_BIAS", veh, bias)
    End Sub

    ''' <summary>
    ''' Uses the vehicle's Name as the text-file key, so FriendlyName(veh) returns the same string
    ''' as GetGXTString(veh.Name).
    ''' </summary>
    Public Function FriendlyName(veh As Vehicle) As String
        Return [Function].Call(Of String)("GET_STRING_FROM_TEXT_FILE", veh.Name)
    End Function

    Public Function GetGXTString(gxt As String) As String
        Return [Function].Call(Of String)("GET_STRING_FROM_TEXT_FILE", gxt)
    End Function

    Public Function IsMissionCompleted() As Boolean
        Return [Function].Call(Of Boolean)("IS_MISSION_COMPLETE_PLAYING")
    End Function

End Module
