' A dialog that shows the stats and descriptions of the selected object over the main form, and
' lets the player equip that object or dismiss the dialog. Load reads Con.SelectedObject. The key
' and picture handlers call Use only when the object's Experience does not exceed the hero's.
Imports Attribute.MainForm
Imports System.Math

Public Class InventoryInfo
    Private Sub InventoryInfo_Load( _
            ByVal sender As Object, _
            ByVal e As EventArgs) Handles MyBase.Load
        Dim cSO As Objects
        Text = ObjectProp
        ' Centres the dialog over the main form. For example, a main Left of 100 and Width of 800
        ' with a dialog Width of 300 gives 100 + (800 - 300) / 2 = 350.
        Left = CInt(myMainForm.Left + (myMainForm.Width - Me.Width) / 2)
        Top = CInt(myMainForm.Top + (myMainForm.Height - Me.Height) / 2)

        cSO = Con.SelectedObject
        LifeEnergy.Text = Strings.LifeEnergy & CStr(cSO.LifeEnergy)
        Weight.Text = Strings.Weight & CStr(cSO.Weight)
        Radius.Text = Strings.Radius & CStr(cSO.Radius)
        Power.Text = Strings.Power & CStr(cSO.Power)
        Money.Text = Strings.Money & CStr(cSO.Money)
        ObjExp.Text = Strings.ObjExp & CStr(cSO.Experience)
        SelectedObject.Text = cSO.Description
        LongDescription.Text = cSO.LongDescription
        Magic.Text = Strings.MagicEnergy & CStr(cSO.MagicEnergy)
    End Sub

    ''' <summary>
    ''' Sets one active slot on Con, chosen by the object's runtime type. Fire is tested first, then
    ''' magic, then shield.
    ''' </summary>
    Public Sub Use(ByVal so As Objects)
        If TypeOf so Is ObjectFire Then
            Con.ActiveFire = CType(so, ObjectFire)
        ElseIf TypeOf so Is ObjectMagic Then
            Con.ActiveMagic = CType(so, ObjectMagic)
        ElseIf TypeOf so Is ObjectShield Then
            Con.ActiveShield = CType(so, ObjectShield)
        Else
            ' The ObjectMagic test above has already failed here, so TryCast yields Nothing and
            ' the active magic is cleared.
            Con.ActiveMagic = TryCast(so, ObjectMagic)
        End If
    End Sub

    Private Sub InventoryInfo_KeyUp( _
            ByVal sender As Object, _
            ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        ' Enter or Space closes the dialog even when the experience check blocks Use.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Then
            If Con.SelectedObject.Experience <= Con.myHero.Experience Then
                Use(Con.SelectedObject)
            End If
            Me.Close()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseUp
        ' Unlike the keyboard path, the dialog stays open when the hero lacks the experience.
        If Con.SelectedObject.Experience <= Con.myHero.Experience Then
            Use(Con.SelectedObject)
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Closes without using the object.
    ''' </summary>
    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox2.MouseUp
        Me.Close()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBox1.Paint
    End Sub

End Class
