' Stand-in for the game's .NET script hook (namespace GTA) and for the game behind it, which are not
' here. It runs no game: natives are only recorded, and whoever plays the game's part sets the
' episode, the pause, vehicles' names and the natives' answers.
Namespace GTA
    Public Enum GameEpisode
        GTAIV
        TLAD
        TBOGT
    End Enum

    Public Enum FontScaling
        FontSize
    End Enum

    Public Enum TextAlignment
        Left
    End Enum

    Public Class Game
        Public Shared Property CurrentEpisode As GameEpisode
        Public Shared Property Paused As Boolean
    End Class

    Public Class Vehicle
        Public Property Name As String
    End Class

    Public Class Font
        Public Sub New(size As Single, scaling As FontScaling)
        End Sub
    End Class

    Public Class GraphicsEventArgs
        Inherits EventArgs

        Public ReadOnly Property Graphics As New Graphics
    End Class

    Public Class Graphics
        ''' <summary>What was drawn, in order: each call's arguments.</summary>
        Public ReadOnly Property Drawn As New List(Of Object())

        Public Sub DrawRectangle(rect As RectangleF, color As Color)
            Drawn.Add({rect, color})
        End Sub

        Public Sub DrawText(text As String, rect As RectangleF, alignment As TextAlignment, color As Color, font As Font)
            Drawn.Add({text, rect, alignment, color, font})
        End Sub
    End Class
End Namespace

Namespace GTA.Native
    Public Class [Function]
        ''' <summary>Every native called, in order: its name, then its arguments.</summary>
        Public Shared ReadOnly Calls As New List(Of Object())
        ''' <summary>The game's answers to Call(Of T), by native name.</summary>
        Public Shared ReadOnly Results As New Dictionary(Of String, Object)

        Public Shared Sub [Call](name As String, ParamArray args As Object())
            Calls.Add(New Object() {name}.Concat(args).ToArray())
        End Sub

        Public Shared Function [Call](Of T)(name As String, ParamArray args As Object()) As T
            [Call](name, args)
            Dim result As Object = Nothing
            Return If(Results.TryGetValue(name, result), CType(result, T), Nothing)
        End Function
    End Class
End Namespace
