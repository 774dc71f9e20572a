' Shows a details window for whatever is stored in MainForm.Con.Selected, placed centered over the
' main window and titled with the current city name. On Load, the labels are filled according to
' the selection's runtime type: a dead character, a living non-hero character, the hero, an
' Objects instance, or anything else. Each branch blanks the labels that do not apply to that kind
' of entity. Closing the window by any route clears the hero's IsAttack flag.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Partial Public Class Info
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Expects MainForm.Con.Selected to be set before the form loads, because every branch reads
    ''' it.
    ''' </summary>
    Private Sub Info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Strings.InfoFormName & " / " & MainForm.Con.CityName
        ' Centers the form horizontally on the main window. For example, with main Left 100, main
        ' Width 800 and this Width 300, the result is 100 + (800 - 300) / 2 = 350.
        Me.Left = CInt(MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Width) / 2)
        Me.Top = CInt(MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Height) / 2)
        Label1.Text = "X=" & MainForm.Con.WorldX & ", Y=" & MainForm.Con.WorldY
        NameObject.Text = MainForm.Con.Selected.Description
        ' Characters is tested before Objects, so a selection of type Characters never reaches the
        ' Objects branch.
        If TypeOf MainForm.Con.Selected Is Characters Then
            Dim ch As Characters = CType(MainForm.Con.Selected, Characters)
            ' A dead character shows only its description; every stat label is emptied.
            If ch.Dead Then
                Me.LifeEnergy.Text = ""
                Me.Power.Text = ""
                Me.Radius.Text = ""
                Me.Streight.Text = ""
                Me.Weight.Text = ""
                Me.Money.Text = ""
                Me.MoveEnergy.Text = ""
                Me.MagicEnergy.Text = ""
            Else
                ' Other characters show power, radius, strength and life, while weight, move,
                ' magic and money stay blank.
                If Not TypeOf ch Is Hero Then
                    Me.Power.Text = Strings.Power & CStr(ch.Power)
                    Me.Radius.Text = Strings.Radius & CStr(ch.Radius)
                    Me.Weight.Text = ""
                    Me.Streight.Text = Strings.Streight & CStr(ch.Streight)
                    Me.MoveEnergy.Text = ""
                    Me.MagicEnergy.Text = ""
                    Me.Money.Text = ""
                    Me.LifeEnergy.Text = Strings.LifeEnergy & CStr(MainForm.Con.Selected.LifeEnergy)
                Else
                    ' With no active fire, Power and Radius are not assigned here, so those labels
                    ' keep whatever text they already had.
                    If Not MainForm.Con.ActiveFire Is Nothing Then
                        Me.Power.Text = Strings.Power & CStr(MainForm.Con.ActiveFire.Power)
                        Me.Radius.Text = Strings.Radius & CStr(MainForm.Con.ActiveFire.Radius)
                    End If
                    ' The hero's strength and money come from Con.myHero and Con rather than from
                    ' the selection itself.
                    Me.Streight.Text = Strings.Streight & CStr(MainForm.Con.myHero.Streight)
                    Me.Weight.Text = ""
                    Me.MoveEnergy.Text = Strings.MoveEnergy & CStr(MainForm.Con.Selected.MoveEnergy)
                    Me.LifeEnergy.Text = Strings.LifeEnergy & CStr(MainForm.Con.Selected.LifeEnergy)
                    Me.MagicEnergy.Text = Strings.MagicEnergy & CStr(MainForm.Con.Selected.MagicEnergy)
                    Me.Money.Text = Strings.Money & CStr(MainForm.Con.Money)
                End If
            End If
        ElseIf TypeOf MainForm.Con.Selected Is Objects Then
            ' For objects, power, radius, weight and money are read from the object itself.
            Dim o As Objects = CType(MainForm.Con.Selected, Objects)
            Me.Weight.Text = Strings.Weight & CStr(o.Weight)
            Me.Streight.Text = ""
            Me.MoveEnergy.Text = Strings.MoveEnergy & CStr(MainForm.Con.Selected.MoveEnergy)
            Me.LifeEnergy.Text = Strings.LifeEnergy & CStr(MainForm.Con.Selected.LifeEnergy)
            Me.MagicEnergy.Text = Strings.MagicEnergy & CStr(MainForm.Con.Selected.MagicEnergy)
            Me.Power.Text = Strings.Power & CStr(o.Power)
            Me.Radius.Text = Strings.Radius & CStr(o.Radius)
            Me.Money.Text = Strings.Money & CStr(o.Money)
        Else
            Me.Power.Text = ""
            Me.Radius.Text = ""
            Me.Streight.Text = ""
            Me.Weight.Text = ""
            Me.Money.Text = ""
            ' An unrecognised type still exposes MoveEnergy and LifeEnergy through Selected, so
            ' only those two are shown.
            Me.MoveEnergy.Text = Strings.MoveEnergy & CStr(MainForm.Con.Selected.MoveEnergy)
            Me.LifeEnergy.Text = Strings.LifeEnergy & CStr(MainForm.Con.Selected.LifeEnergy)
            Me.MagicEnergy.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Runs for every way of closing, whether Escape, a click on the picture or the window's own
    ''' close.
    ''' </summary>
    Private Sub Info_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MainForm.Con.myHero.IsAttack = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub Info_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Me.Close()
    End Sub
End Class
