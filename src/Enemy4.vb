Option Strict On
Public Class Enemy4
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Змея"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(20 + Rnd() * 10)
        ' LifeEnergy above is rolled as 20 to 30 after CInt rounding, and the maximum starts equal
        ' to it.
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 1
        Power = 9
        Vision = 4
        ' Streight reuses that same roll.
        Streight = Me.LifeEnergy
        Agression = 1
    End Sub
End Class
