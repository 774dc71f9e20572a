Option Strict On
Public Class Enemy5
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Ядовитый паук"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(5 + Rnd() * 3)
        ' LifeEnergy above is rolled as 5 to 8; for example, Rnd 0.9 gives 7.7, which CInt rounds
        ' to 8.
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 1
        Power = 7
        Vision = 4
        ' Streight reuses that same roll.
        Streight = Me.LifeEnergy
        Agression = 1
    End Sub
End Class
