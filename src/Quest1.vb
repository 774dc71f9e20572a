''' <summary>
''' Builds a take-object quest that rewards 0.3 experience and places its quest item at world cell
''' (4, 2), with a new Magic3 as the target to pick up. The base QuestsClass constructor runs first,
''' so the Description set here replaces the base default, and LongDescription holds the journal
''' text the Quests form pages through.
''' </summary>
Public Class Quest1
    Inherits QuestsClass
    Public Sub New()
        Me.AddExperience = 0.3
        Me.TypeQuest = TypeQ.TakeObject
        Me.Description = "Дневники Гюнтера"
        Me.LongDescription = "Джонатан совсем обезумел! Вчера, когда я был у него в гостях, он нёс несусветную чушь. Ему кажется, что весь мир катится в тартарары. Его, понимаете ли, посещают виденья конца света, поэтому мы должны объединится и начать уничтожать всех непокорных и сомневающихся. А сам Джонатан, полагаю, встанет во главе созданного отряда. Что за бредовая жажда власти! Конечно, такие маги, как Нован, вносят смуту в наш народ и в умы людей, пытаясь оживить память об атрибуте, но это не повод для кровопролития и разрушений. Я пытался его образумить, но это ни к чему ни привело. Джонатан уже составил списки людей и магов, которых собирается уничтожить. Но более всего меня удивляет, как ему удалось привлечь на свою сторону такое количество народа."
        Me.Cheat = "Необходимо найти карательные списки Джонатана."
        Me.InWorldX = 4
        Me.InWorldY = 2
        Me.TargetObject = New Magic3
    End Sub
End Class
