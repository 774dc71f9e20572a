Public Class QuestsClass
    Inherits Objects
    ''' <summary>
    ''' InWorldX and InWorldY give the map cell of the quest.
    ''' </summary>
    Public InWorldX As Integer  'Расположение квестового объекта
    Public InWorldY As Integer  'Расположение квестового объекта
    Public TargetObject As Unit ' Цель квеста
    Public SourceObject As Objects  ' Источник квеста
    Public TargetBoss As Characters
    Public AddExperience As Double = 0.0 ' Опыт за квест
    Public AddObject As Objects = Nothing   'Объект, выдаваемый за квест
    Public Cheat As String = ""
    ''' <summary>
    ''' In the shown quests, TakeObject uses TargetObject, ObjectToObject uses SourceObject and
    ''' TargetObject, and KillBoss uses TargetBoss.
    ''' </summary>
    Public TypeQuest As TypeQ
    Enum TypeQ
        TakeObject
        KillEmAll
        KillBoss
        ObjectToObject
    End Enum
    Public Sub New()
        Moveable = False
        InMove = True
        CanTake = True
        ' Subclasses overwrite this default title.
        Description = HaveQuest
    End Sub
End Class
