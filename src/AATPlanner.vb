' Reads a task file into memory line by line, pulls out the turnpoint names, coordinates, radii
' and angles plus the random seed, and on saving writes edited radius, angle and seed lines back
' among the unchanged ones. Turnpoints with a radius above 5000 count as area turnpoints.
' CalcDistance moves each inner area turnpoint around its circle in 1-degree steps to the point
' that makes its two legs shortest or longest, repeating until the task length settles. The
' constructor must run first, since it fills the line array and the seed line index that Save and
' SetRandSeed rely on.
Imports System.IO
Public Class AATPlanner
    ''' <summary>
    ''' One turnpoint: Index is the line of its name in li, xmin/ymin and xmax/ymax are the circle
    ''' points chosen for the shortest and longest task, and AlfMin/AlfMax are their bearings in
    ''' degrees.
    ''' </summary>
    Structure TWP
        Dim Index As Integer
        Dim Name As String
        Dim x As Double
        Dim y As Double
        Dim R As Integer
        Dim Angle As Integer
        Dim isAAT As Boolean
        Dim xmin As Double
        Dim ymin As Double
        Dim xmax As Double
        Dim ymax As Double
        Dim AlfMin As Double
        Dim AlfMax As Double
    End Structure
    Private li() As String
    Private nli As Integer
    Private Datei As String
    Public WPs() As TWP
    Public nWP As Integer
    Public RandSeed As Integer
    Private ixRandSeed As Integer
    Public Dist As Double
    Public minDist As Double
    Public maxDist As Double
    Public Sub New(ByVal Dat As String)
        ' Datei einlesen
        Datei = Dat
        Dim i As Integer
        ' The file is read twice, first only to count lines so li can be sized, then to fill it.
        Dim sr As New StreamReader(Dat)
        Dim str As String
        Do Until sr.EndOfStream
            str = sr.ReadLine()
            i += 1
        Loop
        nli = i
        sr.Close()
        ReDim li(nli - 1)
        sr = New StreamReader(Dat)
        For i = 0 To nli - 1
            li(i) = sr.ReadLine()
        Next
        sr.Close()
        FindWPs()
    End Sub
    Private Sub FindWPs()
        ' Wegpunkte in Task auffinden
        Dim i As Integer
        Dim j As Integer
        ' Searches up to the "[Weather]" line for "Count=", which sizes WPs; index 0 is never
        ' filled here, so turnpoints use 1 to nWP-1.
        Do Until li(i) = "[Weather]"
            If li(i).StartsWith("Count=") Then
                nWP = li(i).Substring(6)
                Exit Do
            End If
            i += 1
        Loop
        ReDim WPs(nWP - 1)
        For j = 1 To nWP - 1
            ' Each turnpoint is searched forward from where the previous one ended; the Y line
            ' must follow TPPosX and the angle line must follow TPRadius, and the radius line ends
            ' the search for j.
            Do
                If li(i).StartsWith("TPName" + j.ToString + "=") Then
                    WPs(j).Name = li(i).Substring(li(i).IndexOf("=") + 1)
                    WPs(j).Index = i
                ElseIf li(i).StartsWith("TPPosX" + j.ToString + "=") Then
                    WPs(j).x = Val(li(i).Substring(li(i).IndexOf("=") + 1))
                    WPs(j).y = Val(li(i + 1).Substring(li(i + 1).IndexOf("=") + 1))
                    i += 1
                ElseIf li(i).StartsWith("TPRadius" + j.ToString + "=") Then
                    ' Runs after x and y are read, so the min and max points start at the circle
                    ' centre.
                    SetRadius(j, li(i).Substring(li(i).IndexOf("=") + 1))
                    WPs(j).Angle = li(i + 1).Substring(li(i + 1).IndexOf("=") + 1)
                    i += 1
                    Exit Do
                End If
                i += 1
            Loop
        Next
        ' RandSeed suchen
        Do Until li(i).StartsWith("RandSeed=")
            i += 1
        Loop
        ' Kept so SetRandSeed can overwrite exactly this line.
        ixRandSeed = i
        RandSeed = li(i).Substring(9)
    End Sub
    Public Sub Save(ByVal DatName As String)
        Dim sw As StreamWriter
        Dim i As Integer
        Dim j As Integer
        ' Starts at the first turnpoint's name line and replaces only each radius line and the
        ' angle line after it.
        i = WPs(1).Index
        For j = 1 To nWP - 1
            Do
                If li(i).StartsWith("TPRadius" + j.ToString + "=") Then
                    li(i) = "TPRadius" + j.ToString + "=" + WPs(j).R.ToString()
                    li(i + 1) = "TPAngle" + j.ToString + "=" + WPs(j).Angle.ToString()
                    i += 1
                    Exit Do
                End If
                i += 1
            Loop
        Next
        sw = New StreamWriter(DatName)
        ' Plans keep Windows line ends, also where the program runs under Mono
        sw.NewLine = vbCrLf
        For i = 0 To nli - 1
            sw.WriteLine(li(i))
        Next
        sw.Close()
    End Sub
    Public Sub SetRadius(ByVal j As Integer, ByVal n As Integer)
        WPs(j).R = n
        ' A radius of 5000 stays a plain turnpoint, and 5001 makes it an area turnpoint.
        If WPs(j).R > 5000 Then
            WPs(j).isAAT = True
        Else
            WPs(j).isAAT = False
        End If
        ' Resets the min and max points to the centre, discarding any earlier optimisation, so
        ' CalcDistance must run again afterwards.
        With WPs(j)
            .xmin = .x
            .ymin = .y
            .xmax = .x
            .ymax = .y
        End With
    End Sub
    Public Sub SetRandSeed(ByVal n As Integer)
        RandSeed = n
        ' Changes only the stored line, so the new seed reaches the file on the next Save.
        li(ixRandSeed) = "RandSeed=" + RandSeed.ToString()
    End Sub
    Public Function Distance(ByVal MinMax As String) As Double
        ' Berechnet die aktuelle Länge des Tasks
        ' Distance wird zurückgegeben -> Ergebnis in km
        If nWP < 3 Then Return 0
        Dim i As Integer
        Dim Dist As Double
        Dim Dis As Double
        Dist = 0
        ' Sums straight legs starting from turnpoint 1, using the centres for "" and the min or
        ' max points otherwise; for example, legs from (0,0) to (3000,4000) give 5000, returned as
        ' 5 km.
        For i = 2 To nWP - 1
            Select Case MinMax
                Case ""
                    Dis = (WPs(i).x - WPs(i - 1).x) ^ 2 + (WPs(i).y - WPs(i - 1).y) ^ 2
                    Dis = Dis ^ 0.5
                Case "Min"
                    Dis = (WPs(i).xmin - WPs(i - 1).xmin) ^ 2 + (WPs(i).ymin - WPs(i - 1).ymin) ^ 2
                    Dis = Dis ^ 0.5
                Case "Max"
                    Dis = (WPs(i).xmax - WPs(i - 1).xmax) ^ 2 + (WPs(i).ymax - WPs(i - 1).ymax) ^ 2
                    Dis = Dis ^ 0.5
            End Select
            Dist += Dis
        Next
        Return Dist / 1000.0
    End Function
    Public Sub CalcDistance()
        Dist = minmaxDistance("")
        minDist = minmaxDistance("Min")
        maxDist = minmaxDistance("Max")
    End Sub
    ''' <summary>
    ''' Moving one turnpoint shifts the best spot for its neighbours, so passes repeat until two
    ''' results differ by less than 0.1 km; alt1 starts at 0, so a first result of 0.1 or more
    ''' always forces a second pass.
    ''' </summary>
    Private Function minmaxDistance(ByVal MinMax As String) As Double
        Dim alt1 As Double
        Dim alt2 As Double
        Do
            ' The first and last turnpoints are never moved.
            For i As Integer = 2 To nWP - 2
                If WPs(i).isAAT Then
                    Optimal(i, MinMax)
                End If
            Next
            alt2 = Distance(MinMax)
            If Math.Abs(alt2 - alt1) < 0.1 Then
                Exit Do
            End If
            alt1 = alt2
        Loop
        Return alt2
    End Function
    Private Sub Optimal(ByVal i As Integer, ByVal MinMax As String)
        ' Optimiert einen Wendepunkt
        ' i = Wendepunkt-Index
        ' Wendepunkt sitzt auf dem Kreis mit dem Radius r
        ' MinMax = "" -> uninteressant, gibt nur einen Punkt
        ' MinMax = "Min" oder "Max" bestimmen die aussenliegenden Flächen
        Dim alf As Double
        Dim alfm As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim dis As Double
        Dim disn As Double
        Dim ia As Integer
        ' Koordinaten der benachbarten Wendepunkte bestimmen
        If MinMax = "Min" Then
            x1 = WPs(i - 1).xmin
            y1 = WPs(i - 1).ymin
            x2 = WPs(i + 1).xmin
            y2 = WPs(i + 1).ymin
        Else
            x1 = WPs(i - 1).xmax
            y1 = WPs(i - 1).ymax
            x2 = WPs(i + 1).xmax
            y2 = WPs(i + 1).ymax
        End If
        ' Bearing 0 is tested first, then 1 to 359 degrees; only a strictly better value replaces
        ' it, so ties keep the lower angle.
        dis = Dist_Alf(alfm, i, x1, y1, x2, y2)
        For ia = 1 To 359
            alf += 1
            If alf >= 360 Then alf += -360
            disn = Dist_Alf(alf, i, x1, y1, x2, y2)
            If MinMax = "Min" Then
                If disn < dis Then
                    dis = disn
                    alfm = alf
                End If
            Else
                If disn > dis Then
                    dis = disn
                    alfm = alf
                End If
            End If
        Next
        If MinMax = "Min" Then
            WPs(i).AlfMin = alfm
            ' Bearing 0 places the point due north of the centre at (x, y+R), and 90 places it
            ' west at (x-R, y).
            WPs(i).xmin = WPs(i).x - WPs(i).R * Math.Sin(alfm * Math.PI / 180)
            WPs(i).ymin = WPs(i).y + WPs(i).R * Math.Cos(alfm * Math.PI / 180)
        Else
            WPs(i).AlfMax = alfm
            WPs(i).xmax = WPs(i).x - WPs(i).R * Math.Sin(alfm * Math.PI / 180)
            WPs(i).ymax = WPs(i).y + WPs(i).R * Math.Cos(alfm * Math.PI / 180)
        End If
    End Sub
    Private Function Dist_Alf(ByVal alf As Double, ByVal i As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Gibt die Distanz der Strecke SP1-WP(i)-SP2 zurück
        Dim xi As Double
        Dim yi As Double
        Dim d1 As Double
        Dim d2 As Double
        ' Uses the same circle placement as Optimal, so a bearing found here maps to the point
        ' Optimal stores.
        xi = WPs(i).x - WPs(i).R * Math.Sin(alf * 3.141592654 / 180)
        yi = WPs(i).y + WPs(i).R * Math.Cos(alf * 3.141592654 / 180)
        ' Distanzen bestimmen
        d1 = (xi - x1) ^ 2 + (yi - y1) ^ 2
        d1 = d1 ^ 0.5
        d2 = (x2 - xi) ^ 2 + (y2 - yi) ^ 2
        d2 = d2 ^ 0.5
        Return d1 + d2
    End Function
    Public Function IsAAT() As Boolean
        ' Untersucht, ob der Task als AAT-Task definiert ist
        ' isAAT muss true sein
        Dim i As Integer
        ' A task counts as an area task when any inner turnpoint has a radius above 5000; the
        ' first and last ones are ignored.
        IsAAT = False
        For i = 2 To nWP - 2
            If WPs(i).isAAT Then
                IsAAT = True
                Exit For
            End If
        Next
    End Function
End Class
