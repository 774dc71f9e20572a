''' <summary>
''' Builds a kill-boss quest worth 0.4 experience whose item sits at world cell (7, 8). The target
''' is a new Enemy2 whose Description is renamed after it is created. No AddObject is set, so the
''' base default of Nothing stays and no item is granted.
''' </summary>
Public Class Quest3
    Inherits QuestsClass
    Public Sub New()
        Me.AddExperience = 0.4
        Me.TypeQuest = TypeQ.KillBoss
        Me.Description = "Дневники Джонатана"
        Me.LongDescription = "Они думают, что украв мои списки, смогут остановить меня. Несчастные! Они не ведают, что творят! Боги спускались ко мне и говорили, что если атрибут гуманизма вновь окажется в руках людей, это приведёт к немедленному разрушению мира. А я призван для того, чтобы кровью и покаянием смыть грехи прошлого и грядущего. Мы будет уничтожать всех, кто встанет у нас на пути. Плевать я хотел на Совет и на его главу, это посмешище, Гюнтера. Он не посмеет препятствовать мне. Наши силы уже готовы нанести такой удар по предателям, что Варфоломеевская ночь покажется им праздником!"
        Me.Cheat = "Джонатан действительно стал опасен. Хэйлу придётся его уничтожить..."
        Me.InWorldX = 7
        Me.InWorldY = 8
        Me.TargetBoss = New Enemy2
        Me.TargetBoss.Description = "Джонатан"
    End Sub
End Class
