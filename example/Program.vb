' Plays the game's part for the stand-in in stubs/, calls the helpers as a mod's script would,
' then prints every native call and drawing that the game received.
Module Program
    Sub Main()
        Game.CurrentEpisode = GameEpisode.TBOGT
        Dim car As New Vehicle With {.Name = "BUFFALO"}
        [Function].Results("GET_CAR_LIVERY") = 2
        [Function].Results("IS_CAR_STOPPED") = True
        [Function].Results("GET_STRING_FROM_TEXT_FILE") = "Buffalo"

        SetCarColor(car, 0, 12)
        SetCarLivery(car, 2)
        Console.WriteLine($"{PlayerName()} parks his {FriendlyName(car)}: livery {GetCarLivery(car)}, stopped {IsStopped(car)}")
        DrawUIText(2, New PointF(0.1, 0.1), "Garage", 0)
        ShowSubtitle("Welcome to the garage")
        Dim e As New GraphicsEventArgs
        DrawTextWithEffect(e, "Repair" & vbCrLf & "Respray")

        For Each received In [Function].Calls.Concat(e.Graphics.Drawn)
            Console.WriteLine(String.Join(" ", received))
        Next
    End Sub
End Module
