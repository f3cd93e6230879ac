Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        ' A patient number as stored: upper case, and a number typed without its leading zeros padded to 6 digits.
        Public Function PatientNumberConvert(ByVal ptno As String) As String
            Dim result As String = ptno.Trim.ToUpper
            If result <> "" And result.Length < 6 And result.All(AddressOf Char.IsDigit) Then
                result = result.PadLeft(6, "0"c)
            End If
            Return result
        End Function
    End Class

    Public Class SettingsBLL
        ' The financial year, April to March, that holds the date, as 2026-2027.
        Public Function GetFinancialYear(ByVal dt As Date) As String
            Dim startYear As Integer = IIf(dt.Month >= 4, dt.Year, dt.Year - 1)
            Return startYear & "-" & (startYear + 1)
        End Function
    End Class
End Namespace
