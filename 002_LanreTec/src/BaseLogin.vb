Option Compare Text
Option Explicit On
Imports System.Reflection
Imports System.Net.Cache

Namespace LanreTec
Module BaseLogin
    ''' <summary>
    ''' Holds only string fields and one Boolean; being a Structure, it is copied on assignment, so
    ''' changing a copy leaves the original as it was.
    ''' </summary>
    Public Structure LoginRT
        Dim UN As String
        Dim UID As String
        Dim SID As String
        Dim Suc As Boolean
        Dim Client_identifier As String
        Dim ErrInfo As String
        Dim OutInfo As String
        Dim OtherInfo As String
    End Structure
End Module
End Namespace
