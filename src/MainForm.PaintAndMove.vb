' Draws the game map, hero status and overlays onto PictureBox1, and moves the hero one tile at a
' time through the shared Con state. Con.MapX and Con.MapY are the screen offset in tiles, so map
' column = screen column − MapX; painting, scrolling, centring and mouse picking all use that
' rule. Each Hero* method lifts the hero off its tile, restores the object underneath, places the
' hero on the next tile and then applies that tile's energy, money and pickup. When the hero walks
' off a map edge, the world coordinate changes and SaveMap must run before NewMap and SaveGame.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Declarations "
#End Region

#Region " Drawing "
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Nothing is drawn until a map exists. Con.InvalidateRect holds the pixel region requested
        ' by the last partial invalidate; an all-zero rectangle means redraw the whole view.
        If Not Con.Map Is Nothing Then
            Dim lb_str As String
            Dim x, y As Integer
            Dim bx, by, bw, bh As Integer
            ' 有效绘图区域
            by = Con.InvalidateRect.Top
            bx = Con.InvalidateRect.Left
            bw = Con.InvalidateRect.Width
            bh = Con.InvalidateRect.Height

            ' 如果Invalidate没有限制范围,就全部重绘
            Dim idx, idy, ex, ey, l As Integer
            Dim t As Characters
            ' For a full redraw, the screen columns 0..EndX are turned into map columns by
            ' subtracting MapX.
            If by = 0 And bx = 0 And bw = 0 And bh = 0 Then
                idx = 0 - Con.MapX
                ex = Con.EndX - Con.MapX
                idy = 0 - Con.MapY
                ey = Con.EndY - Con.MapY
            Else
                ' The pixel bounds become tile indices, and assigning to Integer rounds to the
                ' nearest whole number, so the −0.5 acts like a floor. For example, bx=80 and
                ' UnitSize=32 give 2.5−0.5=2, the column that holds pixel 80, before MapX is
                ' subtracted.
                idx = bx / Con.UnitSize - 0.5 - Con.MapX
                idy = by / Con.UnitSize - 0.5 - Con.MapY
                ex = idx + bw / Con.UnitSize - 0.5
                ey = idy + bh / Con.UnitSize - 0.5
            End If

            ' TileSize is the size of a source tile in the image, while UnitSize is the size of a
            ' drawn cell on screen; DrawImage scales one to the other.
            l = Con.TileSize

            ' 画地图
            Dim sx, sy As Integer
            Dim lh, k As Integer
            ' Walks every cell in the range, row by row. The rectangle for each cell is
            ' (sx+MapX)·UnitSize, and it is widened by Width/Height for objects that span several
            ' cells.
            For sy = idy To ey
                For sx = idx To ex
                    ' 设置显示区域
                    Dim r1 As New Rectangle(sx * Con.UnitSize + Con.MapX * Con.UnitSize, sy * Con.UnitSize + Con.MapY * Con.UnitSize, Con.UnitSize * Con.Map(sx, sy).Width, Con.UnitSize * Con.Map(sx, sy).Height)

                    ' Hidden cells get Im_hidden instead of their contents. The ground under an
                    ' object is drawn only for 1×1 objects.
                    If Con.MapVisible(sx, sy) Then
                        ' 画背景(底层)
                        If Not Con.Map(sx, sy).UnderObject Is Nothing And Con.Map(sx, sy).Width = 1 And Con.Map(sx, sy).Height = 1 Then
                            e.Graphics.DrawImage(Me.GetImageByObject(Con.Map(sx, sy).UnderObject), r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                        End If

                        ' A multi-cell object is stored by reference in every cell it covers. It
                        ' is drawn once, at the cell whose left and upper neighbours are different
                        ' objects, which is its top-left corner. This test applies only when sx
                        ' and sy are above 0.
                        If (sx > 0 And sy > 0) And (Con.Map(sx, sy).Width > 1 Or Con.Map(sx, sy).Height > 1) Then
                            ' Comparing references with IsNot is what tells the object's own cells
                            ' apart from its neighbours.
                            If Con.Map(sx - 1, sy) IsNot Con.Map(sx, sy) And Con.Map(sx, sy - 1) IsNot Con.Map(sx, sy) Then
                                e.Graphics.DrawImage(Me.GetImageByObject(Con.Map(sx, sy)), r1, 0, 0, l * Con.Map(sx, sy).Width, l * Con.Map(sx, sy).Height, GraphicsUnit.Pixel, Con.m_mattr)
                            End If
                        Else
                            ' 画物件
                            If Not (TypeOf Con.Map(sx, sy) Is Blds And Con.Map(sx, sy).Moveable) Then
                                ' Moveable Blds are left out here because they are drawn further
                                ' down as animated frames.
                                e.Graphics.DrawImage(Me.GetImageByObject(Con.Map(sx, sy)), r1, 0, 0, l * Con.Map(sx, sy).Width, l * Con.Map(sx, sy).Height, GraphicsUnit.Pixel, Con.m_mattr)
                            End If

                            ' Only non-hero characters get a health bar under them; the hero's
                            ' values appear in the text label instead.
                            If (TypeOf Con.Map(sx, sy) Is Characters) And Not (TypeOf Con.Map(sx, sy) Is Hero) Then
                                ' 绿色生命能量指示 
                                lh = Con.UnitSize / 8
                                ' lh is an eighth of a cell, so the full bar is lh·4 = half a cell
                                ' wide. It starts a quarter cell in from the left and sits at the
                                ' bottom edge of the cell.
                                t = Con.Map(sx, sy)
                                ' Example: UnitSize=32, lh=4, LifeEnergy 30 of 60 gives
                                ' k=0.5·16=8. Then 8/16·100=50, so the orange bar is drawn with
                                ' width 7.
                                k = t.LifeEnergy / t.MaxLifeEnergy * lh * 4
                                ' The three bands are green at 66% or more, orange above 33% and
                                ' below 66%, and red at 33% or less. Together they cover every
                                ' value once.
                                If k / (Con.UnitSize / 2) * 100 >= 66 Then
                                    e.Graphics.FillRectangle(New SolidBrush(Color.LightGreen), lh * 2 + sx * Con.UnitSize + Con.MapX * Con.UnitSize + 1, sy * Con.UnitSize + Con.MapY * Con.UnitSize + Con.UnitSize - (lh - 1), k - 1, lh - 2)
                                End If
                                ' 橙球色生命能量指示 
                                If (k / (Con.UnitSize / 2)) * 100 > 33 And (k / (Con.UnitSize / 2)) * 100 < 66 Then
                                    e.Graphics.FillRectangle(New SolidBrush(Color.Orange), lh * 2 + sx * Con.UnitSize + Con.MapX * Con.UnitSize + 1, sy * Con.UnitSize + Con.MapY * Con.UnitSize + Con.UnitSize - (lh - 1), k - 1, lh - 2)
                                End If
                                ' 红色生命能量指示 
                                If (k / (Con.UnitSize / 2)) * 100 <= 33 Then
                                    e.Graphics.FillRectangle(New SolidBrush(Color.Red), lh * 2 + sx * Con.UnitSize + Con.MapX * Con.UnitSize + 1, sy * Con.UnitSize + Con.MapY * Con.UnitSize + Con.UnitSize - (lh - 1), k - 1, lh - 2)
                                End If
                            End If
                        End If

                        ' 显示移动的物件
                        If TypeOf Con.Map(sx, sy) Is Blds And Con.Map(sx, sy).Moveable Then
                            ' Tick picks the animation frame. Frame 0 uses hole1, frames 1 and 6
                            ' use hole2, and frames 2 to 5 use hole3. Any other Tick draws nothing
                            ' over the object.
                            Dim bd As Blds = Con.Map(sx, sy)
                            If bd.Tick = 0 Then
                                e.Graphics.DrawImage(Im_hole1, r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                            ElseIf bd.Tick = 1 Then
                                e.Graphics.DrawImage(Im_hole2, r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                            ElseIf bd.Tick = 2 Or bd.Tick = 3 Or bd.Tick = 4 Or bd.Tick = 5 Then
                                e.Graphics.DrawImage(Im_hole3, r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                            ElseIf bd.Tick = 6 Then
                                e.Graphics.DrawImage(Im_hole2, r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                            End If
                        End If
                    Else
                        ' The hidden image is scaled to the object's full width and height, so a
                        ' covered large object stays covered completely.
                        e.Graphics.DrawImage(Me.Im_hidden, r1, 0, 0, l * Con.Map(sx, sy).Width, l * Con.Map(sx, sy).Height, GraphicsUnit.Pixel, Con.m_mattr)
                    End If
                Next
            Next
            ' 爆炸范围
            For Each tt As Characters In Con.Characters
                ' Each attacking, living character whose Radius is above 1, and the hero at any
                ' radius, gets red concentric circles. They are inscribed in its (2·Radius+1)-tile
                ' square around its cell.
                If (tt.IsAttack And Not tt.Dead) AndAlso (tt.Radius > 1 Or TypeOf tt Is Hero) Then
                    Dim d1, x1, y1, x2, y2 As Integer
                    d1 = 10
                    x1 = (Con.MapX + tt.X - tt.Radius) * Con.UnitSize
                    y1 = (Con.MapY + tt.Y - tt.Radius) * Con.UnitSize
                    x2 = ((tt.Radius * 2) + 1) * Con.UnitSize - 1
                    y2 = ((tt.Radius * 2) + 1) * Con.UnitSize - 1
                    ' Each ring moves 10 px inward on every side, and the ring count is
                    ' Radius·UnitSize/10. Example: Radius 2 and UnitSize 32 start at 159 px wide
                    ' and draw 6 rings, shrinking by 20 px each time.
                    For i As Integer = 1 To tt.Radius * Con.UnitSize / d1
                        e.Graphics.DrawEllipse(New Pen(Color.Red), x1, y1, x2, y2)
                        x1 += d1
                        y1 += d1
                        x2 -= d1 * 2
                        y2 -= d1 * 2
                    Next
                End If
            Next
            ' The hero's attack area depends on the active fire. Ammo1 fills every cell of the
            ' square with a fire image, while Ammo2 and Ammo3 use blue rings sized by the ammo's
            ' own Radius.
            If Con.myHero.IsAttack Then
                If TypeOf Con.ActiveFire Is Ammo1 Then
                    Dim x1, y1 As Integer
                    Dim ix, iy As Integer
                    Dim sx1, sy1, ex1, ey1 As Integer
                    ix = Con.myHero.X
                    iy = Con.myHero.Y
                    ' The square (X±Radius, Y±Radius) is clamped to the map array so no cell
                    ' outside it is indexed.
                    sx1 = ix - Con.myHero.Radius
                    If sx1 < 0 Then sx1 = 0
                    sy1 = iy - Con.myHero.Radius
                    If sy1 < 0 Then sy1 = 0
                    ex1 = ix + Con.myHero.Radius
                    If ex1 > Con.Map.GetUpperBound(0) Then ex1 = Con.Map.GetUpperBound(0)
                    ey1 = iy + Con.myHero.Radius
                    If ey1 > Con.Map.GetUpperBound(0) Then ey1 = Con.Map.GetUpperBound(0)

                    For y1 = sy1 To ey1
                        For x1 = sx1 To ex1
                            ' The hero's own cell is skipped, so the hero stays visible in the
                            ' middle of the fire.
                            If Not (x1 = ix And y1 = iy) Then
                                ' 设置显示区域
                                Dim r1 As New Rectangle(x1 * Con.UnitSize + Con.MapX * Con.UnitSize, y1 * Con.UnitSize + Con.MapY * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                                e.Graphics.DrawImage(Im_fire1, r1, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                            End If
                        Next
                    Next
                End If
                If TypeOf Con.ActiveFire Is Ammo2 Or TypeOf Con.ActiveFire Is Ammo3 Then
                    Dim d1, x1, y1, x2, y2 As Integer
                    d1 = 10
                    x1 = (Con.MapX + Con.myHero.X - Con.ActiveFire.Radius) * Con.UnitSize
                    y1 = (Con.MapY + Con.myHero.Y - Con.ActiveFire.Radius) * Con.UnitSize
                    x2 = ((Con.ActiveFire.Radius * 2) + 1) * Con.UnitSize - 1
                    y2 = ((Con.ActiveFire.Radius * 2) + 1) * Con.UnitSize - 1
                    For i As Integer = 1 To Con.ActiveFire.Radius * Con.UnitSize / d1
                        e.Graphics.DrawEllipse(New Pen(Color.Blue), x1, y1, x2, y2)
                        x1 += d1
                        y1 += d1
                        x2 -= d1 * 2
                        y2 -= d1 * 2
                    Next
                End If
            End If

            ' 画LifeEnergy, MoveEnergy
            Dim lb_fre As New SolidBrush(Color.Red)
            Dim lb_back As New SolidBrush(Color.Black)
            Dim lb_font As New Font("Arial", 12, FontStyle.Bold)
            ' The label reads "LifeEnergy:MoveEnergy". It is drawn in black at (1,1) and then in
            ' red at (0,0), which gives a one-pixel shadow.
            lb_str = Con.myHero.LifeEnergy & ":" & Con.myHero.MoveEnergy
            e.Graphics.DrawString(lb_str, lb_font, lb_back, 1, 1)
            e.Graphics.DrawString(lb_str, lb_font, lb_fre, 0, 0)
            ' The measured size of the label is stored in Con so that other code can know the area
            ' the label covers.
            Con.LabelsHeight = e.Graphics.MeasureString(lb_str, lb_font).Height
            Con.LabelsWidth = e.Graphics.MeasureString(lb_str, lb_font).Width
            ' сколько осталось до квеста
            If Con.HaveQuest Then
                ' The quest indicator is a 24 px white disc centred 17 px from the left and 48 px
                ' above the bottom of the picture box.
                Dim cx As Integer = 17
                Dim cy As Integer = PictureBox1.Bottom - PictureBox1.Top - 48
                Dim r As Integer = 24
                Dim ro As Integer = (r / 2)
                Dim r1 As Integer = (r / 4)
                Dim cx1 As Integer = cx - (r / 2)
                Dim cy1 As Integer = cy - (r / 2)
                ' WhereQuest is read as an angle in degrees. Screen Y grows downward, so 0 points
                ' right and 90 points down; for example 0 puts the needle end at (cx+12, cy).
                Dim ax As Integer = ((r / 2) * Math.Cos(Me.WhereQuest() / 180 * Math.PI)) + cx
                Dim ay As Integer = ((r / 2) * Math.Sin(Me.WhereQuest() / 180 * Math.PI)) + cy
                e.Graphics.FillEllipse(New SolidBrush(Color.White), cx1, cy1, r, r)
                ' A WhereQuest of exactly 1000 draws a red plus sign instead of a needle.
                If Me.WhereQuest = 1000 Then
                    e.Graphics.DrawLine(New Pen(Color.Red), cx1 + r1, cy1 + ro, cx1 + r1 + ro, cy1 + ro)
                    e.Graphics.DrawLine(New Pen(Color.Red), cx1 + ro, cy1 + r1, cx1 + ro, cy1 + r1 + ro)
                Else
                    e.Graphics.DrawLine(New Pen(Color.Red), cx, cy, ax, ay)
                End If
                e.Graphics.DrawEllipse(New Pen(Color.Black), cx1, cy1, r, r)
            End If
            ' Fire and magic icons are drawn only while ShowMap is off. They are anchored to the
            ' right edge, fire 34 px in and magic 68 px in.
            If Not Con.ShowMap Then
                ' 画FirePower
                If Not Con.ActiveFire Is Nothing Then
                    Dim r As New Rectangle(PictureBox1.Right - PictureBox1.Left - 34, 0, l, l)
                    e.Graphics.DrawImage(Me.GetImageByObject(Con.ActiveFire), r, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                End If
                ' 画Magic
                If Not Con.ActiveMagic Is Nothing Then
                    Dim r As New Rectangle(PictureBox1.Right - PictureBox1.Left - 68, 0, Con.TileSize, Con.TileSize)
                    e.Graphics.DrawImage(Me.GetImageByObject(Con.ActiveMagic), r, 0, 0, l, l, GraphicsUnit.Pixel, Con.m_mattr)
                    Dim lb_wfre As New SolidBrush(Color.White)
                    Dim lb_wback As New SolidBrush(Color.Black)
                    lb_str = Con.ActiveMagic.UseCount
                    ' The use count is drawn with a black shadow under the white text. No count is
                    ' shown when UseCount is −100.
                    If Con.ActiveMagic.UseCount <> -100 Then
                        e.Graphics.DrawString(lb_str, lb_font, lb_wback, PictureBox1.Right - PictureBox1.Left - 68, 11)
                        e.Graphics.DrawString(lb_str, lb_font, lb_wfre, PictureBox1.Right - PictureBox1.Left - 68 + 1, 10)
                    End If
                End If
            End If
            ' A non-empty LastMessage is centred in the picture box. The position is clamped to 0
            ' so text wider than the box starts at the left or top edge.
            If Con.LastMessage <> "" Then
                Dim l_back As New SolidBrush(Color.Black)
                Dim l_fre As New SolidBrush(Color.Red)
                Dim f_font As New Font("Arial", 10, FontStyle.Regular)
                lb_str = Con.LastMessage
                x = CInt((PictureBox1.Width - e.Graphics.MeasureString(lb_str, f_font).Width) / 2)
                y = CInt((PictureBox1.Height - e.Graphics.MeasureString(lb_str, f_font).Height) / 2)
                If x < 0 Then x = 0
                If y < 0 Then y = 0
                e.Graphics.DrawString(lb_str, f_font, l_back, x + 1, y + 1)
                e.Graphics.DrawString(lb_str, f_font, l_fre, x, y)
            End If

            ' Resetting to the empty rectangle makes the next Paint a full redraw, unless a
            ' partial invalidate sets a region first.
            Con.InvalidateRect = New Rectangle(0, 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' After a size change the offsets are reset, EndX/EndY are recomputed for the new size and the
    ''' view is centred on the hero. EndCount must run before CenterMap because centring uses
    ''' EndX/EndY.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Con.MapX = 0 : Con.MapY = 0
        EndCount()
        CenterMap()
    End Sub

    Public Sub EndCount()
        ' EndX/EndY are the index of the last visible screen column and row. For example, 640 px
        ' at UnitSize 32 gives 20−1=19.
        Con.EndX = System.Math.Round(PictureBox1.Size.Width / Con.UnitSize - 1)
        Con.EndY = System.Math.Round(PictureBox1.Size.Height / Con.UnitSize - 1)
        MyInvalidate(InvAllRect)
        PictureBox2.Invalidate()
    End Sub
#End Region

#Region " Map Functions "
    Public Sub SaveMap()
        ' Con.World is a 3×N table: row 0 holds world X, row 1 holds world Y and row 2 holds the
        ' random value stored for that cell. The search runs from the newest entry backward, and a
        ' hit reuses that stored value.
        For i As Integer = Con.World.GetLength(1) - 1 To 0 Step -1
            If Con.World(0, i) = Con.WorldX And Con.World(1, i) = Con.WorldY Then
                Con.RandValue = Con.World(2, i)
                Exit Sub
            End If
        Next
        ' A world cell seen for the first time gets a new value built from myRnd plus its
        ' coordinates.
        Con.RandValue = Con.myRnd.Next + Con.WorldX + (Con.WorldY * 2)
        ' Only the last dimension can grow under ReDim Preserve, which is why entries are columns.
        ' The new column is filled at the upper bound.
        ReDim Preserve Con.World(2, Con.World.GetLength(1))
        Con.World(2, Con.World.GetUpperBound(1)) = Con.RandValue
        Con.World(0, Con.World.GetUpperBound(1)) = Con.WorldX
        Con.World(1, Con.World.GetUpperBound(1)) = Con.WorldY
    End Sub
#End Region

#Region " Hero Mover "
    Sub HeroRight()
        ' Every call clears the moving and key flags and ends any running attack, before it checks
        ' whether the step can be taken.
        Con.myHero.IsMoving = False
        Con.KeyRightPress = False
        If Con.myHero.IsAttack Then
            Con.myHero.IsAttack = False
            Me.FireTimer.Enabled = False
            Me.FireInvalidate(Con.myHero)
        End If
        ' Inside the map the hero turns and looks at the next cell. At the right edge, the else
        ' branch moves to the neighbouring world cell instead.
        If Con.myHero.X < Con.Map.GetLength(0) - 1 Then
            Con.myHero.Rotate = Characters.RotateC.Right
            ' A shop or teleport in front only opens its dialog, and the method returns without
            ' moving the hero.
            Dim obj As Unit = Con.Map(Con.myHero.X + 1, Con.myHero.Y)
            ' 如果抬起前面是商店
            If TypeOf obj Is ShopClass Then
                Dim shp As New Shop
                shp.ShowDialog()
                Exit Sub
            End If
            ' 如果抬起前面是传送门
            If TypeOf obj Is Teleport Then
                Dim tlp As New TeleportForm
                tlp.ShowDialog()
                Exit Sub
            End If
            ' перемещение
            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero.UnderObject
            ' The object that was under the hero is put back before the move is tried. If
            ' SetPosition fails, the hero is written back onto its current cell and the method
            ' returns.
            If Con.myHero.SetPosition(Con.myHero.X + 1, Con.myHero.Y) Then
                Con.myHero.IsMoving = True
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
            Else
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero : Exit Sub
            End If
            ' m is the map column at the right screen edge. Reaching m scrolls the view by EndX−1
            ' columns; for example, MapX 0 and EndX 19 give m=19, and X=19 sets MapX to −18, which
            ' puts the hero at screen column 1.
            Dim m As Integer = (0 - Con.MapX) + Con.EndX
            If Con.myHero.X > m - 1 And Con.myHero.X < Con.Map.GetUpperBound(0) Then
                Con.MapX = Con.MapX - Con.EndX + 1
                EndCount()
            End If
            ' The entered object is kept as UnderObject so it can be restored on the next step.
            ' Its energy values, and money if it is an ObjectPill, are added to the hero.
            Con.myHero.UnderObject = obj
            Con.myHero.MoveEnergy += obj.MoveEnergy
            Con.myHero.LifeEnergy += obj.LifeEnergy
            Con.myHero.MagicEnergy += obj.MagicEnergy
            Dim oPill As ObjectPill
            If TypeOf obj Is ObjectPill Then
                oPill = obj
                Con.Money += oPill.Money
            End If
            LabelsInvalidate()
            ' 如果能拿则拿
            If obj.CanTake Then Take(obj)
            Me.PictureBox2.Invalidate()
        Else
            ' Walking off the edge changes WorldX first, so that SaveMap looks up or records the
            ' value for the new world cell before NewMap and SaveGame run.
            MyInvalidate(InvAllRect)
            Me.PictureBox2.Refresh()
            Con.WorldX += 1
            SaveMap()
            NewMap(False)
            SaveGame()
        End If
        ShowLargeUnit()
        Me.Sound("move")
    End Sub

    ''' <summary>
    ''' Mirrors HeroRight toward lower X. The view scrolls back by EndX−1 columns once the hero
    ''' reaches the left screen column.
    ''' </summary>
    Sub HeroLeft()
        Con.myHero.IsMoving = False
        Con.KeyLeftPress = False
        If Con.myHero.IsAttack Then
            Con.myHero.IsAttack = False
            Me.FireTimer.Enabled = False
            Me.FireInvalidate(Con.myHero)
        End If
        If Con.myHero.X > 0 Then
            Con.myHero.Rotate = Characters.RotateC.Left
            Dim obj As Unit = Con.Map(Con.myHero.X - 1, Con.myHero.Y)
            ' 如果抬起前面是商店
            If TypeOf obj Is ShopClass Then
                Dim shp As New Shop
                shp.ShowDialog()
                Exit Sub
            End If
            ' 如果抬起前面是传送门
            If TypeOf obj Is Teleport Then
                Dim tlp As New TeleportForm
                tlp.ShowDialog()
                Exit Sub
            End If
            ' перемещение
            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero.UnderObject
            If Con.myHero.SetPosition(Con.myHero.X - 1, Con.myHero.Y) Then
                Con.myHero.IsMoving = True
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
            Else
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero : Exit Sub
            End If
            ' m is the map column shown at screen column 0.
            Dim m As Integer = (0 - Con.MapX)
            If Con.myHero.X < m + 1 And Con.myHero.X > 0 Then
                Con.MapX = Con.MapX + Con.EndX - 1
                EndCount()
            End If
            Con.myHero.UnderObject = obj
            Con.myHero.MoveEnergy += obj.MoveEnergy
            Con.myHero.LifeEnergy += obj.LifeEnergy
            Con.myHero.MagicEnergy += obj.MagicEnergy
            Dim oPill As ObjectPill
            If TypeOf obj Is ObjectPill Then
                oPill = obj
                Con.Money += oPill.Money
            End If
            LabelsInvalidate()
            ' 如果能拿则拿
            If obj.CanTake Then Take(obj)
            Me.PictureBox2.Invalidate()
        Else
            MyInvalidate(InvAllRect)
            Me.PictureBox2.Refresh()
            Con.WorldX -= 1
            SaveMap()
            NewMap(False)
            SaveGame()
        End If
        ShowLargeUnit()
        Me.Sound("move")
    End Sub

    ''' <summary>
    ''' Mirrors HeroRight toward lower Y. Unlike the other directions, a Readable object in front
    ''' also opens the Cheat dialog, and the move then continues.
    ''' </summary>
    Sub HeroUp()
        Con.myHero.IsMoving = False
        Con.KeyUpPress = False
        If Con.myHero.IsAttack Then
            Con.myHero.IsAttack = False
            Me.FireTimer.Enabled = False
            Me.FireInvalidate(Con.myHero)
        End If
        If Con.myHero.Y > 0 Then
            Con.myHero.Rotate = Characters.RotateC.Up
            Dim obj As Unit = Con.Map(Con.myHero.X, Con.myHero.Y - 1)
            If TypeOf obj Is ShopClass Then
                Dim shp As New Shop
                shp.ShowDialog()
                Exit Sub
            ElseIf TypeOf obj Is Teleport Then
                Dim tlp As New TeleportForm
                tlp.ShowDialog()
                Exit Sub
            End If
            If obj.Readable Then
                Con.myHero.IsMoving = False
                Con.KeyUpPress = False
                Dim ch As New Cheat
                ch.ShowDialog()
            End If

            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero.UnderObject
            If Con.myHero.SetPosition(Con.myHero.X, Con.myHero.Y - 1) Then
                Con.myHero.IsMoving = True
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
            Else
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero : Exit Sub
            End If
            ' m is the map row shown at the top screen row. Reaching it scrolls up by EndY−1 rows.
            Dim m As Integer = (0 - Con.MapY)
            If Con.myHero.Y < m + 1 And Con.myHero.Y > 0 Then
                Con.MapY = Con.MapY + Con.EndY - 1
                EndCount()
            End If
            Con.myHero.UnderObject = obj
            Con.myHero.MoveEnergy += obj.MoveEnergy
            Con.myHero.LifeEnergy += obj.LifeEnergy
            Con.myHero.MagicEnergy += obj.MagicEnergy
            If TypeOf obj Is ObjectPill Then
                Dim op As ObjectPill = obj
                Con.Money += op.Money
            End If
            LabelsInvalidate()
            ' 如果能拿则拿
            If obj.CanTake Then Take(obj)
            Me.PictureBox2.Invalidate()
        Else
            MyInvalidate(InvAllRect)
            Me.PictureBox2.Refresh()
            Con.WorldY -= 1
            SaveMap()
            NewMap(False)
            SaveGame()
        End If
        ShowLargeUnit()
        Me.Sound("move")

    End Sub

    ''' <summary>
    ''' Mirrors HeroRight toward higher Y. The view scrolls down by EndY−1 rows at the bottom screen
    ''' row.
    ''' </summary>
    Sub HeroDown()
        Con.myHero.IsMoving = False
        Con.KeyDownPress = False
        If Con.myHero.IsAttack Then
            Con.myHero.IsAttack = False
            Me.FireTimer.Enabled = False
            Me.FireInvalidate(Con.myHero)
        End If
        If Con.myHero.Y < Con.Map.GetLength(0) - 1 Then
            Con.myHero.Rotate = Characters.RotateC.Down
            Dim obj As Unit = Con.Map(Con.myHero.X, Con.myHero.Y + 1)
            ' 如果抬起前面是商店
            If TypeOf obj Is ShopClass Then
                Dim shp As New Shop
                shp.ShowDialog()
                Exit Sub
            End If
            ' 如果抬起前面是传送门
            If TypeOf obj Is Teleport Then
                Dim tlp As New TeleportForm
                tlp.ShowDialog()
                Exit Sub
            End If
            ' перемещение
            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero.UnderObject
            If Con.myHero.SetPosition(Con.myHero.X, Con.myHero.Y + 1) Then
                Con.myHero.IsMoving = True
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
            Else
                Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero : Exit Sub
            End If
            ' m is the map row at the bottom screen edge.
            Dim m As Integer = (0 - Con.MapY) + Con.EndY
            If Con.myHero.Y > m - 1 And Con.myHero.Y < Con.Map.GetUpperBound(0) Then
                Con.MapY = Con.MapY - Con.EndY + 1
                EndCount()
            End If
            Con.myHero.UnderObject = obj
            Con.myHero.MoveEnergy += obj.MoveEnergy
            Con.myHero.LifeEnergy += obj.LifeEnergy
            Con.myHero.MagicEnergy += obj.MagicEnergy
            Dim oPill As ObjectPill
            If TypeOf obj Is ObjectPill Then
                oPill = obj
                Con.Money += oPill.Money
            End If
            LabelsInvalidate()
            ' 如果能拿则拿
            If obj.CanTake Then Take(obj)
            Me.PictureBox2.Invalidate()
        Else
            MyInvalidate(InvAllRect)
            Me.PictureBox2.Refresh()
            Con.WorldY += 1
            SaveMap()
            NewMap(False)
            SaveGame()
        End If
        ShowLargeUnit()
        Me.Sound("move")
    End Sub

    Sub CenterMap()
        ' The offset puts the hero at half of EndX/EndY. For example, X=30 and EndX=20 give
        ' MapX=−20, so the hero is drawn at screen column 10.
        Con.MapX = (0 - Con.myHero.X + (Con.EndX / 2))
        Con.MapY = (0 - Con.myHero.Y + (Con.EndY / 2))
        MyInvalidate(InvAllRect)
        Me.PictureBox2.Invalidate()
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        ' The click pixel becomes a screen tile with the same −0.5 rounding used in Paint.
        ' Subtracting MapX/MapY gives the map cell.
        Con.SelectX = (e.X / Con.UnitSize) - 0.5
        Con.SelectY = (e.Y / Con.UnitSize) - 0.5
        ' Visibility is checked on map coordinates, and the screen bounds on screen coordinates. A
        ' click on a visible cell opens Cheat for Readable objects and Info for all others.
        If Con.MapVisible(Con.SelectX - Con.MapX, Con.SelectY - Con.MapY) Then
            If Con.SelectX <= Con.EndX And Con.SelectY <= Con.EndY Then
                Con.Selected = Con.Map(Con.SelectX - Con.MapX, Con.SelectY - Con.MapY)
                If Con.Selected.Readable = False Then
                    Dim myinfo As New Info
                    myinfo.ShowDialog()
                Else
                    Dim mycheat As New Cheat
                    mycheat.ShowDialog()
                End If
            End If
        End If
    End Sub

    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Arrow keys only set flags here, and the matching Hero* method clears its flag again.
        Select Case e.KeyCode
            Case Keys.Right
                Con.KeyRightPress = True
            Case Keys.Left
                Con.KeyLeftPress = True
            Case Keys.Up
                Con.KeyUpPress = True
            Case Keys.Down
                Con.KeyDownPress = True
        End Select

        ' Space or Enter plays the fire sound on every press. The attack and FireTimer start only
        ' if the hero is not already attacking, so repeated keys do not restart them.
        If e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Then
            Me.Sound("hfire")
            If Not Con.myHero.IsAttack Then
                Con.myHero.IsAttack = True
                Me.FireTimer.Enabled = True
                FireInvalidate(Con.myHero)
            End If
        End If
    End Sub

#End Region

End Class
