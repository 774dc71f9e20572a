''' <summary>
''' Builds a random city name into MainForm.Con.CityName from an optional prefix, a beginning, a
''' middle and an ending picked from four local tables. WorldX and WorldY shift the beginning,
''' middle and prefix picks, so both must already hold the target world when this runs. Each call
''' takes four draws from the shared MainForm.Con.myRnd, advancing its sequence.
''' </summary>
Public Class Slog

    Public Shared Sub randCityName()
        Dim namebeg(31) As String
        namebeg(0) = "Ава"
        namebeg(1) = "Ква"
        namebeg(2) = "Анд"
        namebeg(3) = "Ут"
        namebeg(4) = "Цент"
        namebeg(5) = "Ики"
        namebeg(6) = "Мисто"
        namebeg(7) = "Але"
        namebeg(8) = "Ксено"
        namebeg(9) = "Ост"
        namebeg(10) = "Бу"
        namebeg(11) = "Сама"
        namebeg(12) = "Порт"
        namebeg(13) = "Агра"
        namebeg(14) = "Мо"
        namebeg(15) = "Норд"
        namebeg(16) = "Зет"
        namebeg(17) = "Ден"
        namebeg(18) = "Эго"
        namebeg(19) = "Гига"
        namebeg(20) = "Зенто"
        namebeg(21) = "Пенти"
        namebeg(22) = "Тур"
        namebeg(23) = "Тетра"
        namebeg(24) = "Мега"
        namebeg(25) = "Вери"
        namebeg(26) = "Со"
        namebeg(27) = "Лоста"
        namebeg(28) = "Дека"
        namebeg(29) = "Тир"
        namebeg(30) = "Коста"
        namebeg(31) = "Сантра"

        Dim nameplus(10) As String
        nameplus(0) = "ли"
        nameplus(1) = "не"
        nameplus(2) = "вер"
        nameplus(3) = "ри"
        nameplus(4) = "ме"
        nameplus(5) = "л"
        nameplus(6) = "кли"
        nameplus(7) = "на"
        nameplus(8) = "р"
        nameplus(9) = "кест"
        nameplus(10) = "ме"

        Dim nameend(12) As String
        nameend(0) = "он"
        nameend(1) = "ост"
        nameend(2) = "ен"
        nameend(3) = "ус"
        nameend(4) = "тон"
        nameend(5) = "ног"
        nameend(6) = "трон"
        nameend(7) = "ет"
        nameend(8) = "тос"
        nameend(9) = "ед"
        nameend(10) = "нест"
        nameend(11) = "а"
        nameend(12) = "о"

        ' Only slots 4, 9, 14, 19 and 24 hold a hyphenated prefix, so a name gets a prefix only
        ' when the clamped index lands on one of those five.
        Dim nameprefix(28) As String
        nameprefix(0) = ""
        nameprefix(1) = ""
        nameprefix(2) = ""
        nameprefix(3) = ""
        nameprefix(4) = "Нью-"
        nameprefix(5) = ""
        nameprefix(6) = ""
        nameprefix(7) = ""
        nameprefix(8) = ""
        nameprefix(9) = "Олд-"
        nameprefix(10) = ""
        nameprefix(11) = ""
        nameprefix(12) = ""
        nameprefix(13) = ""
        nameprefix(14) = "Сан-"
        nameprefix(15) = ""
        nameprefix(16) = ""
        nameprefix(17) = ""
        nameprefix(18) = ""
        nameprefix(19) = "Лос-"
        nameprefix(20) = ""
        nameprefix(21) = ""
        nameprefix(22) = ""
        nameprefix(23) = ""
        nameprefix(24) = "Коста-"
        nameprefix(25) = ""
        nameprefix(26) = ""
        nameprefix(27) = ""
        nameprefix(28) = ""

        Dim bq As Integer
        Dim kq As Integer
        Dim tp As Integer
        Dim ll As Integer

        ' Random.Next(n) yields 0 to n-1, so this is 0..31 plus WorldX; with WorldX = 40 it is at
        ' least 40 and the clamp below turns it into 31.
        bq = MainForm.Con.myRnd.Next(namebeg.GetLength(0)) + MainForm.Con.WorldX
        kq = MainForm.Con.myRnd.Next(nameplus.GetLength(0)) + MainForm.Con.WorldY
        ' The ending gets no world offset and Next(13) already stays within 0..12, so it is the
        ' one index left unclamped.
        tp = MainForm.Con.myRnd.Next(nameend.GetLength(0))
        ' Example: a draw of 10 with WorldX = 3 and WorldY = 1 gives 8; with WorldX = 50 the
        ' result goes negative and clamps to 0.
        ll = MainForm.Con.myRnd.Next(nameprefix.GetLength(0)) - MainForm.Con.WorldX + MainForm.Con.WorldY

        ' Clamping keeps the offset indices inside each table, so large or negative coordinates
        ' pile picks onto the first or last entry instead of throwing.
        If bq > namebeg.GetUpperBound(0) Then
            bq = namebeg.GetUpperBound(0)
        End If
        If kq > nameplus.GetUpperBound(0) Then
            kq = nameplus.GetUpperBound(0)
        End If
        If ll > nameprefix.GetUpperBound(0) Then
            ll = nameprefix.GetUpperBound(0)
        End If
        If bq < 0 Then
            bq = 0
        End If
        If kq < 0 Then
            kq = 0
        End If
        If ll < 0 Then
            ll = 0
        End If

        MainForm.Con.CityName = nameprefix(ll) & namebeg(bq) & nameplus(kq) & nameend(tp)

    End Sub

End Class
