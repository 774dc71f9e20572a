Option Strict On
Public Class Enemy6
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Крыса"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(25 + Rnd() * 10)
        ' LifeEnergy above is rolled as 25 to 35 after CInt rounding, and the maximum starts equal
        ' to it.
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 1
        Power = 2
        Vision = 7
        ' Streight reuses that same roll.
        Streight = Me.LifeEnergy
        Agression = 1
    End Sub
End Class
