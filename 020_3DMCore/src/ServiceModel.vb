' Base for services that act on one shared Model reference.
Imports System.Math

Public MustInherit Class ServiceModel

#Region " Global vars and properties "

    Public model As Model

#End Region

End Class
