' Defines the tile types stored in the map grid: ground that can be walked on or blocks, and
' buildings. Each constructor runs its base constructor first, so a subclass assignment overrides
' the base default, as when wall classes set InMove back to False after BackObject set it True.
' InMove decides whether Characters.SetPositionC lets a creature step in, and a negative
' LifeEnergy is taken from whoever steps in. Description holds the Russian display name.
#Region "Back Objects"


''' <summary>
''' Ground defaults to walkable, fixed and not pickable; subclasses add a name and a negative
''' MoveEnergy, such as -1 for earth and grass, -2 for sand and -7 for bushes.
''' </summary>
Public Class BackObject : Inherits Unit
    Public Sub New()
        Moveable = False
        InMove = True
        CanTake = False
    End Sub
End Class

Public Class Back1 : Inherits BackObject
    Public Sub New()
        Description = "Земля"
        MoveEnergy = -1
    End Sub
End Class

Public Class Back2 : Inherits BackObject
    Public Sub New()
        Description = "Земля"
        MoveEnergy = -1
    End Sub
End Class

Public Class Back3 : Inherits BackObject
    Public Sub New()
        Description = "Земля"
        MoveEnergy = -1
    End Sub
End Class

Public Class Back4 : Inherits BackObject
    Public Sub New()
        Description = "Земля"
        MoveEnergy = -1
    End Sub
End Class

Public Class Back5 : Inherits BackObject
    Public Sub New()
        Description = "Песок"
        MoveEnergy = -2
    End Sub
End Class
Public Class Cust : Inherits BackObject
    Public Sub New()
        Description = "Кустарник"
        MoveEnergy = -7
    End Sub
End Class

Public Class Rock : Inherits BackObject
    Public Sub New()
        Description = "Яма с острыми камнями"
        ' A LifeEnergy of -2 costs a character 2 life each time it steps in.
        MoveEnergy = -9
        LifeEnergy = -2
    End Sub
End Class

Public Class Growth : Inherits BackObject
    Public Sub New()
        Description = "Дерево"
        MoveEnergy = -5
    End Sub
End Class

Public Class Green : Inherits BackObject
    Public Sub New()
        Description = "Трава"
        MoveEnergy = -1
    End Sub
End Class

''' <summary>
''' Walls, torches, the wall ring, the hint and the river turn InMove off, so they block movement.
''' </summary>
Public Class Wallv : Inherits BackObject
    Public Sub New()
        Description = "Стена"
        InMove = False
    End Sub
End Class

Public Class Wallg : Inherits BackObject
    Public Sub New()
        Description = "Стена"
        InMove = False
    End Sub
End Class

Public Class Wallc : Inherits BackObject
    Public Sub New()
        Description = "Стена"
        InMove = False
    End Sub
End Class

Public Class Door : Inherits BackObject
    Public Sub New()
        Description = "Транспортер"
        MoveEnergy = -1
    End Sub
End Class
Public Class Teleport : Inherits BackObject
    Public Sub New()
        Description = "Телепорт"
        MoveEnergy = -1
    End Sub
End Class
Public Class Stair : Inherits BackObject
    Public Sub New()
        Description = "Ступени"
        MoveEnergy = -1
    End Sub
End Class
Public Class Dstone : Inherits BackObject
    Public Sub New()
        Description = "Пол"
        MoveEnergy = -1
    End Sub
End Class
Public Class Dwall : Inherits BackObject
    Public Sub New()
        Description = "Стена"
        InMove = False
    End Sub
End Class
''' <summary>
''' Inherits everything from Dwall, so it is a blocking wall with the same name.
''' </summary>
Public Class Dwall2 : Inherits Dwall
    Public Sub New()
    End Sub
End Class
Public Class Dtorch : Inherits BackObject
    Public Sub New()
        Description = "Факел"
        InMove = False
    End Sub
End Class
'------------------ring-----------------
Public Class Dring : Inherits BackObject
    Public Sub New()
        Description = "Кольцо в стене"
        InMove = False
    End Sub
End Class
Public Class Dcheat : Inherits BackObject
    Public Sub New()
        Description = "Подсказка"
        InMove = False
        ' The hint tile is the only class in this file marked Readable.
        Readable = True
    End Sub
End Class
Public Class Water : Inherits BackObject
    Public Sub New()
        Description = "Река"
        InMove = False
    End Sub
End Class
#End Region
#Region "BuildingsClasses"
''' <summary>
''' Buildings default to blocking; Tick is declared for every building, but only Hole sets it.
''' </summary>
Public Class Blds : Inherits Unit
    Public Tick As Integer
    Public Sub New()
        Moveable = False
        InMove = False
        CanTake = False
    End Sub
End Class
Public Class Bld1 : Inherits Blds
    Public Sub New()
        Description = "Могила"
    End Sub
End Class

Public Class Wall : Inherits Blds
    Public Sub New()
        Description = "Стена"
    End Sub
End Class
''' <summary>
''' Spikes are a building made passable that costs 30 life on entry; Fire in the same way costs 70.
''' </summary>
Public Class Hole : Inherits Blds
    Public Sub New()
        Description = "Шипы"
        Moveable = True
        Tick = 0
        LifeEnergy = -30
        MoveEnergy = -10
        InMove = True
    End Sub
End Class

Public Class Fire : Inherits Blds
    Public Sub New()
        Description = "Огонь"
        LifeEnergy = -70
        MoveEnergy = -5
        InMove = True
    End Sub
End Class

''' <summary>
''' Every pyramid piece shares the fortress name and stays blocking, except Inpyr, the one walkable
''' piece, with MoveEnergy -1.
''' </summary>
Public Class Pyramid : Inherits Blds
    Public Sub New()
        Description = "Крепость мага"

    End Sub
End Class

Public Class pyrc : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrcc : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrgb : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrgt : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrlb : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrlt : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrrb : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrrt : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrvl : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class pyrvr : Inherits Pyramid
    Public Sub New()
    End Sub
End Class

Public Class Inpyr : Inherits Pyramid
    Public Sub New()
        InMove = True
        MoveEnergy = -1
    End Sub
End Class
Public Class Home : Inherits Blds
    Public Sub New()
        Description = "Постройка людей"
        ' Home and ShopClass are the only classes in this file that set Height and Width, both to
        ' 2.
        Height = 2
        Width = 2
    End Sub
End Class

Public Class ShopClass : Inherits Blds
    Public Sub New()
        Description = "Магазин"
        Height = 2
        Width = 2
    End Sub
End Class
#End Region 'Buildings
