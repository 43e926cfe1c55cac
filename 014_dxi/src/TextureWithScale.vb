' Pairs a Direct3D Texture with a width and height, an X and Y translation and a DirectMapping
' flag; both translations default to 0 and the flag defaults to False.
Imports System.Drawing
Imports Microsoft.DirectX.Direct3D

Public Class TextureWithScale
    Public Texture As Texture
    Public Dimension As SizeF
    Public XTranslation As Single    'in meters
    Public YTranslation As Single    'in meters

    Public DirectMapping As Boolean
    ''' <summary>
    ''' Releases only the texture, and does nothing when no texture is set.
    ''' </summary>
    Public Sub Dispose()
        If Texture IsNot Nothing Then Texture.Dispose()
    End Sub

    Public Sub New(ByVal txt As Texture, ByVal b As Single, ByVal h As Single, Optional ByVal XTranslation_ As Single = 0, Optional ByVal YTranslation_ As Single = 0, Optional ByVal direct_mapping As Boolean = False)
        Texture = txt
        Dimension = New SizeF(b, h)
        XTranslation = XTranslation_
        YTranslation = YTranslation_
        DirectMapping = direct_mapping
    End Sub

End Class
