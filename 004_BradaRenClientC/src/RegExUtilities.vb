' Validates phone numbers and e-mail addresses with regular expressions, and each match that times
' out yields False. IsValidEmail first converts the domain to ASCII through EmailDomainNameMapper,
' which reports failure in the blnInvalidInput field, then checks the whole address.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class RegExUtilities

    Dim blnInvalidInput As Boolean

    Public Function IsValidPhoneNumber(strValue As String) As Boolean
        Try
            ' Accepts an optional leading 0 or 1, an area code starting 2-9 with optional
            ' parentheses, then 3 and 4 digits, with optional dash, dot or space separators, e.g.
            ' "1 (555) 123-4567".
            Return Regex.IsMatch(strValue, "^[01]?[- .]?(\([2-9]\d{2}\)|[2-9]\d{2})[- .]?\d{3}[- .]?\d{4}$", RegexOptions.IgnoreCase, TimeSpan.FromMilliseconds(250))
        Catch ex As RegexMatchTimeoutException
            ' The matching operation timed out.
            Return False
        End Try
    End Function

    Public Function IsValidEmail(strValue As String) As Boolean
        blnInvalidInput = False

        blnInvalidInput = False

        ' Use IdnMapping class to convert Unicode domain names.
        Dim ed As New MatchEvaluator(AddressOf EmailDomainNameMapper)

        Try
            strValue = Regex.Replace(strValue, "(@)(.+)$", ed, RegexOptions.None,
                                     TimeSpan.FromMilliseconds(200))

            If blnInvalidInput Then
                Return False
            End If
        Catch e As RegexMatchTimeoutException
            ' The matching operation timed out.
            Return False
        Finally
            ed = Nothing

            blnInvalidInput = False
        End Try

        Try
            ' The local part is either quoted or starts and ends alphanumeric with no doubled
            ' dots. The domain is a bracketed dotted-number address or labels ending in a 2-24
            ' character label.
            Return Regex.IsMatch(strValue, "^(?(" & Chr(34) & ")(" & Chr(34) & ".+?(?<!\\)" & Chr(34) & "@)|(([0-9a-z]((\.(?!\.))|[-!#\$%&'\*\+/=\?\^`{}|~\w])*)(?<=[0-9a-z])@))(?(" & "\[)(\[(\d{1,3}\.){3}\d{1,3}\])|(([0-9a-z][-0-9a-z]*[0-9a-z]*\.)+[a-z0-9][-a-z0-9]{0,22}[a-z0-9]))$", RegexOptions.IgnoreCase,
                                 TimeSpan.FromMilliseconds(250))
        Catch ex As RegexMatchTimeoutException
            ' The matching operation timed out.
            Return False
        End Try

    End Function

    Private Function EmailDomainNameMapper(match As Match) As String
        ' IdnMapping class with default property values.
        Dim idn As New IdnMapping()

        Dim domainName As String = match.Groups(2).Value
        Try
            domainName = idn.GetAscii(domainName)
        Catch e As ArgumentException
            blnInvalidInput = True
        End Try
        Return match.Groups(1).Value & domainName
    End Function

End Class
