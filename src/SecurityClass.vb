' Checks a license number by splitting it into dash-separated groups and testing arithmetic
' relations between the digits and numbers read from them. Any parse failure makes the check
' return False.
Option Strict On
Option Explicit On

Public Class SecurityClass

    Public Function ValidateLicenseNumber(ByVal l_str_Number As String) As Boolean

        Dim l_int_Copies As Integer
        Dim l_int_Users As Integer
        Dim l_int_CUserCode As Integer
        Dim l_int_UUserCode As Integer
        Dim l_int_AUserCode As Integer
        Dim l_int_AFirst As Integer
        Dim l_int_AACode As Integer
        Dim l_int_ALast As Integer
        Dim l_str_ASplit() As String

        ValidateLicenseNumber = False

        Try
            ' At least four groups are needed. The first two groups each give a leading digit, a
            ' second digit and the remaining digits as a number, so 3412 yields 3, 4 and 12. A
            ' missing group or a non-numeric part throws, and the Catch returns False.
            l_str_ASplit = l_str_Number.Split("-"c)
            l_int_Copies = CInt(l_str_ASplit(0).Substring(0, 1))
            l_int_UUserCode = CInt(l_str_ASplit(0).Substring(1, 1))
            l_int_AFirst = CInt(l_str_ASplit(0).Substring(2))
            l_int_Users = CInt(l_str_ASplit(1).Substring(0, 1))
            l_int_CUserCode = CInt(l_str_ASplit(1).Substring(1, 1))
            l_int_ALast = CInt(l_str_ASplit(1).Substring(2))
            l_int_AACode = CInt(l_str_ASplit(2))
            l_int_AUserCode = CInt(l_str_ASplit(3))
            If l_int_Copies * l_int_Users = l_int_AFirst And l_int_UUserCode * l_int_CUserCode = l_int_ALast Then
                ' Integer / gives a Double, so the third group must be an exact multiple: 25 over
                ' 4 is 6.25, which does not equal 6.
                If l_int_AACode / l_int_ALast = l_int_AFirst Then
                    If l_int_AUserCode = l_int_AACode - (l_int_AFirst + l_int_ALast) Then
                        ValidateLicenseNumber = True
                    End If
                End If
            End If
        Catch
            ValidateLicenseNumber = False
        End Try

    End Function

End Class
