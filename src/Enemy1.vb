Option Strict On
Public Class Enemy1
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Волк"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(60 + Rnd() * 20)
        ' LifeEnergy above is rolled as 60 to 80 after CInt rounding, and the maximum starts equal
        ' to it.
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 1
        Power = 2
        Vision = 9
        ' Streight reuses that same roll.
        Streight = Me.LifeEnergy
        Agression = 1
    End Sub
End Class
