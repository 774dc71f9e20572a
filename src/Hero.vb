' Defines the player character and moves it on the shared map. SetPosition accepts a target cell
' only when it lies inside the square map, holds a unit, the hero has move energy left, and the
' unit's InMove flag is set. It then stores the position and reveals the surrounding 3 by 3 block
' in MapVisible. Each newly revealed cell other than the hero's own is passed to MyInvalidate, so
' only that tile's rectangle is redrawn.
Option Strict On
Public Class Hero
    Inherits Characters
    Public Sub New()
        Description = "Герой"
        Experience = 0
        Streight = 80
    End Sub
    Public Function SetPosition(ByVal SetX As Integer, ByVal SetY As Integer) As Boolean
        ' Both axes are checked against the first dimension's upper bound, which fits the 70 by 70
        ' map. OrElse keeps the Map lookup from running when any bound test has already failed.
        If SetX < 0 Or SetY < 0 Or SetX > MainForm.Con.Map.GetUpperBound(0) Or SetY > MainForm.Con.Map.GetUpperBound(0) OrElse MainForm.Con.Map(SetX, SetY) Is Nothing Then Return False
        ' MoveEnergy is only checked here; this method never reduces it.
        If MoveEnergy <= 0 Then Return False
        If (MainForm.Con.Map(SetX, SetY).InMove) And (SetX >= 0) And (SetY >= 0) And (SetX <= MainForm.Con.Map.GetUpperBound(0)) And (SetY <= MainForm.Con.Map.GetUpperBound(0)) Then
            X = SetX
            Y = SetY
        Else
            Return False
        End If
        Dim ox As Integer
        Dim ox2 As Integer
        Dim oy As Integer
        Dim oy2 As Integer
        ' Neighbour indices are clamped to the map. At an edge, the out-of-range neighbour
        ' collapses onto the hero's own row or column; for example, X = 69 gives ox2 = 69, and
        ' that cell is then already visible.
        If X + 1 > MainForm.Con.Map.GetUpperBound(0) Then ox2 = X Else ox2 = X + 1
        If Y + 1 > MainForm.Con.Map.GetUpperBound(0) Then oy2 = Y Else oy2 = Y + 1
        If X - 1 < 0 Then ox = X Else ox = X - 1
        If Y - 1 < 0 Then oy = Y Else oy = Y - 1
        ' The hero's own cell is marked visible without an invalidate.
        If Not MainForm.Con.MapVisible(X, Y) Then MainForm.Con.MapVisible(X, Y) = True
        If Not MainForm.Con.MapVisible(ox2, Y) Then
            MainForm.Con.MapVisible(ox2, Y) = True
            ' The tile's screen rectangle starts at (MapX + column) times UnitSize. With MapX -10,
            ' ox2 15 and UnitSize 32, the left edge is 160 and the box is 32 by 32.
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox2 * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + Y * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(X, oy2) Then
            MainForm.Con.MapVisible(X, oy2) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + X * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy2 * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(ox2, oy2) Then
            MainForm.Con.MapVisible(ox2, oy2) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox2 * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy2 * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(ox, Y) Then
            MainForm.Con.MapVisible(ox, Y) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + Y * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(X, oy) Then
            MainForm.Con.MapVisible(X, oy) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + X * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(ox, oy) Then
            MainForm.Con.MapVisible(ox, oy) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(ox, oy2) Then
            MainForm.Con.MapVisible(ox, oy2) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy2 * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If
        If Not MainForm.Con.MapVisible(ox2, oy) Then
            MainForm.Con.MapVisible(ox2, oy) = True
            Dim rc As Rectangle = New Rectangle(MainForm.Con.MapX * MainForm.Con.UnitSize + ox2 * MainForm.Con.UnitSize, MainForm.Con.MapY * MainForm.Con.UnitSize + oy * MainForm.Con.UnitSize, MainForm.Con.UnitSize, MainForm.Con.UnitSize)
            MainForm.myMainForm.MyInvalidate(rc)
        End If

        ' True means the position changed and the neighbourhood has been revealed.
        Return True
    End Function
End Class
