' Builds a new square map of units when the hero enters a location. NewMap resets visibility and
' reseeds the shared random generator, picks one of two generators, places the hero, refreshes the
' shop stock and updates the window title. FillMap is the open-terrain generator: it paints a
' default background, layers random patches of terrain, adds a walled frame with doors, then
' buildings, holes, pick-ups, enemies and any quest target for this world cell. NewMap empties
' Con.Characters and Con.MoveObjects before generating, and FillMap appends to them. Later
' placements overwrite earlier ones, which is why the frame goes down after the terrain and why
' buildings and pick-ups check InMove before taking cells.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "New map"
    Public Sub NewMap(ByVal loaded As Boolean)
        Dim I, X, Y, MapKind As Integer
        ' When VisibleAll is set every cell starts revealed, otherwise every cell starts hidden.
        ' Both loops take the bound of dimension 0 for X and Y, so MapVisible is treated as
        ' square.
        If Con.VisibleAll = False Then
            For X = 0 To Con.MapVisible.GetUpperBound(0)
                For Y = 0 To Con.MapVisible.GetUpperBound(0)
                    Con.MapVisible(X, Y) = False
                Next
            Next
        Else
            For X = 0 To Con.MapVisible.GetUpperBound(0)
                For Y = 0 To Con.MapVisible.GetUpperBound(0)
                    Con.MapVisible(X, Y) = True
                Next
            Next
        End If
        Con.EnemyCount = 0
        ' Reseeding with Con.RandValue makes the draws from Con.myRnd that follow repeatable for
        ' the same value, as long as the calls that consume draws stay in the same order.
        Con.myRnd = New Random(Con.RandValue)
        Slog.randCityName()
        ' ReDim to -1 leaves empty arrays, which the generators then grow one element at a time.
        ReDim Con.Characters(-1)
        ReDim Con.MoveObjects(-1)
        ' Next(2) returns 0 or 1, so MapKind is 1 (FillLab) or 2 (FillMap) with equal odds.
        MapKind = 1 + Con.myRnd.Next(2)
        If MapKind = 1 Then
            FillLab()
        End If
        If MapKind = 2 Then
            FillMap()
        End If
        Con.MapX = 0
        Con.MapY = 0

        ' A loaded game keeps the hero where it is, so only a fresh map places the hero. The For 1
        ' To 1 loop with I -= 1 on failure is a retry loop that repeats until a cell with InMove
        ' True is drawn, with no attempt limit. X and Y run from 1 to n-3 for a map of size n,
        ' which keeps the hero off the frame.
        If loaded = False Then
            For I = 1 To 1 Step 1
                X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                If Con.Map(X, Y).InMove = True Then
                    Con.myHero.SetPosition(X, Y)
                    Con.Map(Con.myHero.X, Con.myHero.Y) = Con.DefaultBackObject
                    Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
                    ' The hero's UnderObject is the default background, not whatever unit occupied
                    ' the cell before.
                    Con.myHero.UnderObject = Con.DefaultBackObject
                Else
                    I -= 1
                End If
            Next
        End If

        Con.NumSelectedObjectShop = 0
        Con.NumSelectedObject = 0
        Objects.ShopObjectsCurrent.Clear()
        For I = 0 To Objects.ShopObjects.GetUpperBound(0)
            ' Items are offered up to one experience point above the hero's; with Experience 3,
            ' items needing 0 to 4 are listed.
            If Objects.ShopObjects(I).Experience <= Con.myHero.Experience + 1 Then
                Objects.ShopObjectsCurrent.Add(Objects.ShopObjects(I))
            End If
        Next
        EndCount()
        CenterMap()
        Me.Text = Con.AppName + " - " + Con.CityName
        Message(Strings.NewMap + Con.CityName + " (" + CStr(Con.WorldX) + ", " + CStr(Con.WorldY) + ")")
        Con.FirstMap = False
    End Sub
#End Region

#Region "Fill map"
    Public Sub FillMap()
        Dim I, J, X, Y, KolR, KolB, KolC, KolG, RockCount As Integer
        ' Raw counts are drawn first and scaled by map area below: rocks 0..7, bushes 0..7, lawn
        ' 0..7 and weed 0..28.
        RockCount = Con.myRnd.Next(8)
        KolB = Con.myRnd.Next(8)
        KolC = Con.myRnd.Next(8)
        KolG = Con.myRnd.Next(29)
        Dim BackCount(4) As BackObject
        BackCount(0) = New Back1()
        BackCount(1) = New Back2()
        BackCount(2) = New Back3()
        BackCount(3) = New Back5()
        BackCount(4) = New Back4()
        ' The background is a single instance chosen from five types, and every plain cell below
        ' refers to that same object. PicBoxBackImage is called only after Con.DefaultBackObject
        ' has been set.
        Con.DefaultBackObject = BackCount(Con.myRnd.Next(BackCount.GetLength(0)))
        PicBoxBackImage()

        ' About one unit per hundred cells; for n = 40, KolR = 16, so RockCount becomes 0..6,
        ' KolB and KolC at most 112, and KolG at most 448.
        KolR = CInt(Con.Map.GetLength(0) * Con.Map.GetLength(0) / 100)
        RockCount = CInt(KolR * RockCount / 20)
        KolB = KolR * KolB
        KolC = KolR * KolC
        KolG = KolR * KolG
        For Y = 0 To Con.Map.GetLength(0) - 1
            For X = 0 To Con.Map.GetLength(0) - 1
                Con.Map(X, Y) = Con.DefaultBackObject
            Next
        Next

        Dim Kolx, Koly, tmp1 As Integer
        Kolx = 3 : Koly = 3
        ' Each rock is a solid 3x3 block of separate Rock units. The corner index 2 + Next(n-6)
        ' lies in 2..n-5, so with n = 40 a block spans at most cells 2..37 and never touches the
        ' frame.
        For I = 1 To RockCount
            tmp1 = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Kolx - 3)
            J = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Koly - 3)
            For X = 0 To Kolx - 1
                For Y = 0 To Koly - 1
                    Con.Map(tmp1 + Y, J + X) = New Rock()
                Next
            Next
        Next

        ' Bush blocks are 3x3 at offsets 1..3 from a corner in 0..n-4, so they can reach the edge
        ' cells; the frame laid later overwrites those.
        For I = 1 To KolB
            tmp1 = Con.myRnd.Next(Con.Map.GetLength(0) - Kolx - 1 + 1)
            J = Con.myRnd.Next(Con.Map.GetLength(0) - Koly - 1 + 1)
            For X = 1 To Kolx
                For Y = 1 To Koly
                    Con.Map(tmp1 + Y, J + X) = New Cust
                Next
            Next
        Next

        'Create lawn
        For I = 1 To KolC
            tmp1 = Con.myRnd.Next(Con.Map.GetLength(0) - Kolx - 1 + 1)
            J = Con.myRnd.Next(Con.Map.GetLength(0) - Koly - 1 + 1)
            ' Lawn and weed use only offsets 1..2, giving 2x2 patches; patches drawn later simply
            ' overwrite earlier ones, rocks included.
            For X = 1 To Kolx - 1
                For Y = 1 To Koly - 1
                    Con.Map(tmp1 + Y, J + X) = New Growth()
                Next
            Next
        Next

        'Create Light-Weed
        For I = 1 To KolG
            tmp1 = Con.myRnd.Next(Con.Map.GetLength(0) - Kolx - 1 + 1)
            J = Con.myRnd.Next(Con.Map.GetLength(0) - Koly - 1 + 1)
            For X = 1 To Kolx - 1
                For Y = 1 To Koly - 1
                    Con.Map(tmp1 + Y, J + X) = New Green()
                Next
            Next
        Next

        ' Water runs after the terrain layers and before the frame, so the frame still takes the
        ' border cells.
        Water()

        ' One instance per wall type is shared by every border cell of that type.
        Dim Wv As New Wallv
        Dim Wg As New Wallg
        Dim Wc As New Wallc
        'Create frame
        For X = 0 To Con.Map.GetLength(0) - 1
            For Y = 0 To Con.Map.GetLength(0) - 1
                If X = 0 Or X = Con.Map.GetLength(0) - 1 Then Con.Map(X, Y) = Wv
                ' In a single-line If both statements after Then are conditional, so the top and
                ' bottom rows become Wg and only their column-0 cells are set to Wc. The four
                ' corners are then set explicitly below.
                If Y = 0 Or Y = Con.Map.GetLength(0) - 1 Then Con.Map(X, Y) = Wg : Con.Map(0, Y) = Wc
            Next
        Next
        'Create poins of frame
        Con.Map(0, 0) = Wc
        Con.Map(0, Con.Map.GetLength(0) - 1) = Wc
        Con.Map(Con.Map.GetLength(0) - 1, 0) = Wc
        Con.Map(Con.Map.GetLength(0) - 1, Con.Map.GetLength(0) - 1) = Wc
        'Create exit from cell
        For I = 1 To 2
            ' Each pass opens one door on every side, so there are at most eight doors, fewer when
            ' draws repeat. Left and right doors fall in rows 2..n-2 and top and bottom doors in
            ' columns 1..n-2, so corners never become doors.
            Con.Map(0, 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3) + 1) = New Door()
            Con.Map(1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3 + 1), 0) = New Door()
            Con.Map(Con.Map.GetLength(0) - 1, 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3) + 1) = New Door()
            Con.Map(1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3 + 1), Con.Map.GetLength(0) - 1) = New Door()
        Next

        Dim Bld1 As Bld1
        ' The bound is about a quarter of a random number below n, so larger maps tend to get more
        ' two-cell Bld1 buildings. These are placed without a free check, and both cells of a
        ' building share one instance.
        For I = 1 To (Con.myRnd.Next(Con.Map.GetLength(0)) / 4)
            tmp1 = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - 5)
            J = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - 5)

            Bld1 = New Bld1
            Con.Map(tmp1 + 0, J) = Bld1
            Con.Map(tmp1 + 1, J) = Bld1
        Next

        'Create rooms
        Dim HaveFree As Boolean
        Dim Hm As Blds
        HaveFree = False
        ' Hm is created once, so every cell of every home refers to the same Home object. The
        ' corner index lies in 2..n-Width-3, so the footprint ends at n-4 at most and stays clear
        ' of the frame.
        Hm = New Home
        For I = 1 To (Con.myRnd.Next(Con.Map.GetLength(0)) / 8)
            tmp1 = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Hm.Width - 4)
            J = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Hm.Height - 4)

            ' The scan stops at the first cell whose InMove is False; HaveFree ends True only when
            ' every cell of the footprint can be walked on.
            For Y = 0 To Hm.Height - 1
                For X = 0 To Hm.Width - 1
                    If Con.Map(tmp1 + X, J + Y).InMove = False Then
                        HaveFree = False
                        Exit For
                    Else
                        HaveFree = True
                    End If
                Next
                If HaveFree = False Then Exit For
            Next

            If HaveFree = True Then
                ' The unit at the top-left corner is recorded as UnderObject for the whole
                ' footprint.
                Dim tmp As Unit = Con.Map(tmp1, J)
                For Y = 0 To Hm.Height - 1
                    For X = 0 To Hm.Width - 1
                        Con.Map(tmp1 + X, J + Y) = Hm
                        Con.Map(tmp1 + X, J + Y).UnderObject = tmp
                    Next
                Next
            Else
                ' A blocked footprint undoes the count so that another position is drawn; the loop
                ' ends only when the planned number of homes has fitted.
                I -= 1
            End If
        Next

        'Shop
        If Not (Con.WorldX = 0 And Con.WorldY = 0) Then
            ' The shop is skipped on world cell (0, 0). Elsewhere exactly one is placed, using the
            ' same free-footprint retry as the homes.
            Hm = New ShopClass
            For I = 1 To 1
                tmp1 = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Hm.Width - 4)
                J = 2 + Con.myRnd.Next(Con.Map.GetLength(0) - Hm.Height - 4)

                For Y = 0 To Hm.Height - 1
                    For X = 0 To Hm.Width - 1
                        If Con.Map(tmp1 + X, J + Y).InMove = False Then
                            HaveFree = False
                            Exit For
                        Else
                            HaveFree = True
                        End If
                    Next
                    If HaveFree = False Then Exit For
                Next

                If HaveFree = True Then
                    Dim tmp As Unit = Con.Map(tmp1, J)
                    For Y = 0 To Hm.Height - 1
                        For X = 0 To Hm.Width - 1
                            Con.Map(tmp1 + X, J + Y) = Hm
                            Con.Map(tmp1 + X, J + Y).UnderObject = tmp
                        Next
                    Next
                Else
                    I -= 1
                End If
            Next
        End If

        'Create hole
        For I = 1 To 3
            ' Three attempts are made and failures are not retried, so a map gets zero to three
            ' holes. Each hole is a strip of three separate Hole units at J, J+1 and J+2 along the
            ' second index, placed only when all three cells have InMove True.
            tmp1 = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            J = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 5)
            If Con.Map(tmp1, J).InMove = True And Con.Map(tmp1, J + 1).InMove = True And Con.Map(tmp1, J + 2).InMove = True Then
                Dim Hole As Hole = New Hole
                Hole.X = tmp1
                Hole.Y = J
                Con.Map(tmp1, J) = Hole
                ' ReDim Preserve grows MoveObjects by one, and the new last slot receives the
                ' hole, whose X and Y match its map cell.
                ReDim Preserve Con.MoveObjects(Con.MoveObjects.GetLength(0))
                Con.MoveObjects(Con.MoveObjects.GetLength(0) - 1) = Hole

                Hole = New Hole
                Con.Map(tmp1, J + 1) = Hole
                Hole.X = tmp1
                Hole.Y = J + 1
                ReDim Preserve Con.MoveObjects(Con.MoveObjects.GetLength(0))
                Con.MoveObjects(Con.MoveObjects.GetLength(0) - 1) = Hole

                Hole = New Hole
                Con.Map(tmp1, J + 2) = Hole
                Hole.X = tmp1
                Hole.Y = J + 2
                ReDim Preserve Con.MoveObjects(Con.MoveObjects.GetLength(0))
                Con.MoveObjects(Con.MoveObjects.GetLength(0) - 1) = Hole
            End If
        Next

        Pyramid1()

        ' CInt(n / 10) Life units are placed, 4 when n = 40. Each goes on a walkable cell not
        ' holding a QuestsClass object and keeps the replaced unit as UnderObject, and failed
        ' draws are retried.
        For I = 1 To CInt(Con.Map.GetLength(0) / 10)
            'Create Life
            X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(X, Y).InMove = True And Not TypeOf Con.Map(X, Y) Is QuestsClass Then
                Dim UnderObj As Unit = Con.Map(X, Y)
                Con.Map(X, Y) = New Life()
                Con.Map(X, Y).UnderObject = UnderObj
            Else
                I -= 1
            End If
        Next

        ' Pills follow the same rule and the same count as Life units.
        For I = 1 To CInt(Con.Map.GetLength(0) / 10)
            'Create Pill
            X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(X, Y).InMove = True And Not TypeOf Con.Map(X, Y) Is QuestsClass Then
                Dim UnderObj As Unit = Con.Map(X, Y)
                Con.Map(X, Y) = New Pill()
                Con.Map(X, Y).UnderObject = UnderObj
            Else
                I -= 1
            End If
        Next

        'Create teleport
        For I = 1 To 1
            ' Exactly one teleport is placed, retrying until a suitable cell is drawn.
            X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(X, Y).InMove = True And Not TypeOf Con.Map(X, Y) Is QuestsClass Then
                Dim UnderObj As Unit = Con.Map(X, Y)
                Con.Map(X, Y) = New Teleport()
                Con.Map(X, Y).UnderObject = UnderObj
            Else
                I -= 1
            End If
        Next

        AddCharacter(New Enemy1)
        AddCharacter(New Enemy3)
        ' EnemyCount is the length of Characters at this point. It therefore includes whatever the
        ' two AddCharacter calls added and excludes a quest boss appended below.
        Con.EnemyCount = Con.Characters.GetLength(0)

        ' AndAlso keeps Quests from being indexed when no quest is active. The quest's target
        ' object is placed only on the world cell that the quest names.
        If Con.HaveQuest = True AndAlso Not Con.Quests(Con.NumActiveQuest).TargetObject Is Nothing Then
            If Con.WorldX = Con.Quests(Con.NumActiveQuest).InWorldX And Con.WorldY = Con.Quests(Con.NumActiveQuest).InWorldY Then
                For I = 1 To 1 Step 1
                    X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                    Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                    If Con.Map(X, Y).InMove = True And Not TypeOf Con.Map(X, Y) Is QuestsClass Then
                        Dim UnderObj As Unit = Con.Map(X, Y)
                        Con.Map(X, Y) = Con.Quests(Con.NumActiveQuest).TargetObject
                        Con.Map(X, Y).UnderObject = UnderObj
                    Else
                        I -= 1
                    End If
                Next
            End If
        End If
        ' For a KillBoss quest on its own world cell, the quest's TargetBoss object itself is
        ' placed facing right. It takes the replaced cell as its UnderObject and is appended to
        ' Characters.
        If Con.HaveQuest = True AndAlso Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.KillBoss Then
            If Con.WorldX = Con.Quests(Con.NumActiveQuest).InWorldX And Con.WorldY = Con.Quests(Con.NumActiveQuest).InWorldY Then
                For I = 1 To 1 Step 1
                    X = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                    Y = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                    If Con.Map(X, Y).InMove = True And Not TypeOf Con.Map(X, Y) Is QuestsClass Then
                        Dim Boss As Characters = Con.Quests(Con.NumActiveQuest).TargetBoss
                        Boss.Rotate = Characters.RotateC.Right
                        Boss.X = X
                        Boss.Y = Y
                        Boss.UnderObject = Con.Map(Boss.X, Boss.Y)
                        Con.Map(Boss.X, Boss.Y) = Boss

                        ReDim Preserve Con.Characters(Con.Characters.GetLength(0))
                        Con.Characters(Con.Characters.GetLength(0) - 1) = Boss
                    Else
                        I -= 1
                    End If
                Next
            End If
        End If
    End Sub
#End Region

End Class
