' Defines an enemy with 120 to 160 life, copied into strength, and an aggression that stays zero
' unless Rnd exceeds 0.7.
Option Strict On
Public Class Enemy2
    Inherits Characters
    Public Sub New()
        'Init
        Description = "Маг"
        Enemy = True
        'Parameters
        LifeEnergy = CInt(120 + Rnd() * 40)
        Me.MaxLifeEnergy = Me.LifeEnergy
        Radius = 2
        Power = 4
        Vision = 9
        Streight = Me.LifeEnergy
        Agression = CSng(Rnd() - 0.7)
        If Agression < 0 Then Agression = 0
    End Sub
End Class
