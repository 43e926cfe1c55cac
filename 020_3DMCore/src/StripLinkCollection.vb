' Keeps an ordered list of strip links, with typed adding, indexed access and removal by position.
Option Strict Off
Option Explicit On

Imports ThemeManagementUI

Public Class StripLinkCollection
    Inherits System.Collections.CollectionBase


    '----------------------------------------------------------
    'constructors
    Public Sub New()
        MyBase.New()
    End Sub

    '----------------------------------------------------------
    'membership

    Public Sub Add(ByVal StripLink As StripLink)
        List.Add(StripLink)
    End Sub


    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged rather than
        ' throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("StripLinkCollection","StripLinkCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    '----------------------------------------------------------
    'access
    Default Public Property StripLinkCollection(ByVal index As Integer) As StripLink
        Get
            ' Returns the item without an explicit cast, relying on the late binding that Option
            ' Strict Off allows.
            Return List.Item(index)
        End Get
        Set(ByVal Value As StripLink)
            List.Item(index) = Value
        End Set
    End Property

End Class
