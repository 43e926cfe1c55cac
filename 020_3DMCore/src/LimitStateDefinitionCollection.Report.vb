' The verification levels the report (012, Report3DMacro) draws the out-of-plane plan figures for:
' one level per limit state definition that has an out-of-plane role.
Imports System.Collections.Generic

Partial Public Class LimitStateDefinitionCollection

    ''' <summary>
    ''' Number of definitions with an out-of-plane role (OutOfPlaneRole other than DoNotVerify).
    ''' </summary>
    Public Function CountLevels() As Integer
        Return GetLevelList().Count
    End Function

    ''' <summary>
    ''' One level per definition with an out-of-plane role, in collection order.
    ''' </summary>
    Public Function GetLevelList() As List(Of LimitStateLevel)
        Dim l As New List(Of LimitStateLevel)
        For Each lsd As LimitStateDefinition In List
            If lsd.OutOfPlaneRole <> LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify Then l.Add(New LimitStateLevel(lsd))
        Next
        Return l
    End Function

End Class

''' <summary>
''' A verification level: ItalianCode is the limit state name (SLD, SLV...); options set on it
''' (addObjectOpt) tell which out-of-plane role a figure is drawn for.
''' </summary>
Public Class LimitStateLevel
    Public ItalianCode As String
    Public Definition As LimitStateDefinition
    Private ReadOnly opts As New Dictionary(Of String, Object)

    Public Sub New(lsd As LimitStateDefinition)
        Definition = lsd
        ItalianCode = lsd.Name
    End Sub

    ''' <summary>
    ''' The level itself, as the key of its entry in GetLevelList.
    ''' </summary>
    Public ReadOnly Property Key As LimitStateLevel
        Get
            Return Me
        End Get
    End Property

    Public Sub addObjectOpt(key As String, value As Object)
        opts(key) = value
    End Sub

    ''' <summary>
    ''' True when the role stored under "ls" is one of roles.
    ''' </summary>
    Public Function IsVisible(roles As Integer()) As Boolean
        Dim v As Object = Nothing
        If Not opts.TryGetValue("ls", v) Then Return False
        Return Array.IndexOf(roles, CInt(v)) >= 0
    End Function
End Class
