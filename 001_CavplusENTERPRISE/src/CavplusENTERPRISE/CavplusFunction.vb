' Builds random alphanumeric strings of a requested length from one Random instance kept across
' calls, optionally upper-cased.
Imports System.Text
Imports System.Drawing
Imports C1.C1Excel
Imports System.Data.SQLite
Imports System.Reflection

Namespace CavplusENTERPRISE
Module CavplusFunction

#Region "Function must be executed when the program starts"

    Public Function GenerateRandomString(ByRef lenStr As Integer, Optional ByVal upper As Boolean = False) As String

        Static numgen As New Random
        Dim st() As Char = ("abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789").ToCharArray
        Dim SB As New StringBuilder

        ' The loop appends before testing, so lenStr must be at least 1. With upper set, lowercase
        ' picks become uppercase, so each uppercase letter is twice as likely as each digit.
        Do
            SB.Append(st(numgen.Next(0, st.Length)))
        Loop Until SB.Length = lenStr
        If upper = False Then
            Return SB.ToString
        Else
            Return SB.ToString.ToUpper
        End If

    End Function

#End Region

End Module
End Namespace
