Namespace pRoMiSeUtil
    Public Class pRoMiSeUtil
        Private Shared ReadOnly DigitNames() As String = {"", "หนึ่ง", "สอง", "สาม", "สี่", "ห้า", "หก", "เจ็ด", "แปด", "เก้า"}
        Private Shared ReadOnly PlaceNames() As String = {"", "สิบ", "ร้อย", "พัน", "หมื่น", "แสน"}

        ' An amount of baht in Thai words, as Thai documents print a total: the baht, then the satang or "ถ้วน".
        Public Shared Function ConvertMoneyToAlphabet(ByVal amount As Decimal) As String
            ' Rounding away from zero comes first, which turns 1.005 into 1.01, that is one baht
            ' and one satang.
            amount = Math.Round(amount, 2, MidpointRounding.AwayFromZero)
            Dim baht As Decimal = Decimal.Truncate(amount)
            Dim satang As Decimal = (amount - baht) * 100
            ' The baht words are left out only when there is no baht but some satang, so 0.5 gives
            ' just the satang words.
            Dim text As String = If(baht > 0 OrElse satang = 0, ThaiNumber(baht) & "บาท", "")
            Return text & If(satang = 0, "ถ้วน", ThaiNumber(satang) & "สตางค์")
        End Function

        Private Shared Function ThaiNumber(ByVal number As Decimal) As String
            Dim digits As String = Decimal.Truncate(number).ToString(Globalization.CultureInfo.InvariantCulture)
            Dim text As String = ""
            For i As Integer = 0 To digits.Length - 1
                Dim digit As Integer = AscW(digits(i)) - AscW("0"c)
                Dim place As Integer = (digits.Length - 1 - i) Mod 6
                ' Worked case 21: the 2 in the tens place gives "ยี่สิบ", then the 1 in the units
                ' place after other digits gives "เอ็ด".
                If digit = 1 AndAlso place = 0 AndAlso i > 0 Then
                    text &= "เอ็ด"
                ElseIf digit = 2 AndAlso place = 1 Then
                    text &= "ยี่สิบ"
                ElseIf digit = 1 AndAlso place = 1 Then
                    text &= "สิบ"
                ElseIf digit > 0 Then
                    text &= DigitNames(digit) & PlaceNames(place)
                End If
                ' Each six-digit group but the last ends with "ล้าน". For 2000000 the leading 2
                ' has place 6 Mod 6 = 0, which gives "สอง" and then "ล้าน", and the six zeros add
                ' nothing.
                If place = 0 AndAlso i < digits.Length - 1 Then text &= "ล้าน"
            Next
            Return If(text = "", "ศูนย์", text)
        End Function
    End Class
End Namespace
