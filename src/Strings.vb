''' <summary>
''' Holds the game's Russian user-facing text as shared String fields: window captions, registration
''' and save/load prompts, game event messages and stat labels. Other code reads them by name, as
''' TeleportForm does for its caption. They are Shared variables, not constants, so code can replace
''' a text at run time and later readers see the new value.
''' </summary>
Public Class Strings

    ''' <summary>
    ''' Captions for the game's windows and dialogs.
    ''' </summary>
    Public Shared HotKeys As String = "Горячие клавиши игры"
    Public Shared InfoFormName As String = "Информация"
    Public Shared TeleportFormName As String = "Телепорт"
    Public Shared InventoryFormName As String = "Предметы"
    Public Shared PreferencesFormName As String = "Настройки"
    Public Shared HistoryFormName As String = "История сообщений"
    Public Shared ShopFormName As String = "Магазин"
    Public Shared QuestsFormName As String = "Найденные дневники"
    Public Shared Cheat As String = "Подсказка"
    Public Shared RegisterFormName As String = "Регистрация программы"
    Public Shared HelpFormName As String = "Помощь к игре"

    ''' <summary>
    ''' Registration texts; the RegCode prompt tells the player that entering a code enables saving.
    ''' </summary>
    Public Shared NotRegistred As String = "Незарегистрированная версия игры"
    Public Shared RegCode As String = "Введите регистрационный код для возможности сохранений игры:"
    Public Shared RegAlready As String = "Спасибо, программа уже зарегистрирована"

    ''' <summary>
    ''' Save and load dialog texts: the Do fields ask for confirmation, the Did fields report
    ''' completion.
    ''' </summary>
    Public Shared AreYouSure As String = "Вы уверены?"
    Public Shared DoSave As String = "Сохранить игру?"
    Public Shared DoLoad As String = "Загрузить сохраненное состояние?"
    Public Shared DidLoad As String = "Загружено сохраненное состояние"
    Public Shared DidSave As String = "Cостояние сохранено"

    Public Shared QuestComlete As String = "Поздравляем, Хэйл выполнил текущий квест"
    Public Shared GameComplete As String = "ПОЗДРАВЛЯЕМ, БЕТА-ТЕСТИНГ ЗАКОНЧЕН"
    Public Shared HeroDie As String = "Вы погибли"

    ''' <summary>
    ''' Several messages end in a space or ': ' because a name or value is appended, e.g. TakeObject
    ''' followed by an item name.
    ''' </summary>
    Public Shared NewMap As String = "Вы попали в "
    Public Shared WorldNumber As String = "Выбран мир №"
    Public Shared ObjectProp As String = "Поместить предмет"
    Public Shared TakeObject As String = "Взят предмет: "
    Public Shared TakeQuest As String = "Найден дневник мага"
    Public Shared HaveQuest As String = "Дневник мага"
    Public Shared NewGameEnter As String = "Введите номер мира:"
    Public Shared UsingObject As String = "Использован предмет: "
    Public Shared Experience As String = "Уровень: "
    Public Shared DeadChar As String = "Труп"
    Public Shared KillingChar As String = "Уничтожен "
    Public Shared CantUse As String = "Неподходящий уровень для использования этого предмета!"
    Public Shared CantTake As String = "Не хватает силы для ношения предмета!"
    Public Shared NoQuests As String = "Нет найденных дневников"
    ''' <summary>
    ''' InCity begins and ends with a space, so it is meant to join two other pieces of text.
    ''' </summary>
    Public Shared InCity As String = " в районе, расположенном в "
    Public Shared FindQuest As String = "Покинув лабиринт, ты сможешь найти крепость мага, и, прочитав найденные дневники, поймёшь, что делать дальше..."

    ''' <summary>
    ''' Stat labels ending in ': ' so a number can follow, e.g. Weight &amp; 12 reads as the label
    ''' then 12.
    ''' </summary>
    Public Shared Weight As String = "Вес: "
    Public Shared Radius As String = "Дальность: "
    Public Shared Power As String = "Урон: "
    Public Shared ObjExp As String = "Уровень: "
    Public Shared Streight As String = "Сила: "
    Public Shared LifeEnergy As String = "Здоровье: "
    Public Shared MoveEnergy As String = "Движение: "
    Public Shared MagicEnergy As String = "Магия: "
    Public Shared Money As String = "Золото: "


    ''' <summary>
    ''' vbCrLf puts the second part on its own line.
    ''' </summary>
    Public Shared About As String = "(С) 2003 Петров П.П." & vbCrLf & "http://author.example/attribute/"

End Class
