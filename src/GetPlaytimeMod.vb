' Turns a title's stored playtime, counted in minutes, into an English sentence with singular and
' plural hour and minute forms.
Option Strict On

Namespace DeltaLauncher
Module GetPlaytimeMod

    Public Function GetPlaytime(ByVal targetTitle As String) As String

        Dim playtime As Long = 0
        ' A missing title or a value that won't parse leaves playtime at 0, which yields "Played
        ' for 0 minutes."
        If LauncherWindow.playtime.ContainsKey(targetTitle) Then Long.TryParse(LauncherWindow.playtime(targetTitle), playtime)

        ' For example, 125 splits into 2 hours and 5 minutes, giving "Played for 2 hours 5
        ' minutes."
        Dim hours As Long = playtime \ 60
        Dim minutes As Long = playtime Mod 60

        If playtime > Integer.MaxValue Then Return String.Format("Played for... what the hell are you doing?")
        If hours = 1 And minutes = 0 Then Return String.Format("Played for 1 hour.")
        If hours = 1 And minutes = 1 Then Return String.Format("Played for 1 hour 1 minute.")
        If hours = 1 And minutes > 1 Then Return String.Format("Played for 1 hour {0} minutes.", minutes)

        If hours > 0 And minutes = 0 Then Return String.Format("Played for {0} hours.", hours)
        If hours > 0 And minutes = 1 Then Return String.Format("Played for {0} hours 1 minute.", hours)
        If hours > 0 And minutes > 1 Then Return String.Format("Played for {0} hours {1} minutes.", hours, minutes)

        If hours = 0 And minutes = 1 Then Return String.Format("Played for 1 minute.", minutes)
        If hours = 0 And minutes > 1 Then Return String.Format("Played for {0} minutes.", minutes)
        If hours = 0 And minutes = 0 Then Return String.Format("Played for {0} minutes.", minutes)

        ' This is reached only for negative values; for example, -5 gives hours 0 and minutes -5,
        ' which matches no case above.
        Return String.Format("Not yet played.")

    End Function

End Module
End Namespace
