' Defines a weaker enemy with 80 to 100 life, copied into strength, radius 1, and an aggression
' drawn directly from Rnd.
Option Strict On
Public Class Enemy3
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Ахинн"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(80 + Rnd() * 20)
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 1
        Power = 2
        Vision = 5
        Streight = Me.LifeEnergy
        Agression = Rnd()
    End Sub
End Class
