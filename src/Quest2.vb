''' <summary>
''' Builds an object-to-object quest in which a Magic3 source must be brought to a Fire target, the
''' same Magic3 type that Quest1 asks the player to take. Completing it grants 0.3 experience plus a
''' new Ammo3 item, and the quest item sits at world cell (1, 5).
''' </summary>
Public Class Quest2
    Inherits QuestsClass
    Public Sub New()
        Me.AddExperience = 0.3
        Me.AddObject = New Ammo3
        Me.TypeQuest = TypeQ.ObjectToObject
        Me.Description = "Дневники Картера"
        Me.LongDescription = "Этот мерзавец Нован на прошедшем Совете своим выступлением поднял настоящую бурю. Присоединяюсь к тем, кто называет его авантюристом. Зачем пытаться изменить то, что складывалось столетиями? Я, как и Джонатан, за то, чтобы убрать из нашей жизни этих прохвостов, хотя и не думаю, что убийства в данном случае будут оправданы. Скорее, есть необходимость в их изоляции. Можно было бы уже завтра начать операцию против Нована и его приспешников, но кто-то выкрал списки бунтарей у Джонатана. Теперь придется обыскивать всех и каждого, чтобы найти их."
        Me.Cheat = "Придётся сжечь карательные списки Джонатана."
        Me.InWorldX = 1
        Me.InWorldY = 5
        Me.TargetObject = New Fire
        Me.SourceObject = New Magic3
    End Sub
End Class
