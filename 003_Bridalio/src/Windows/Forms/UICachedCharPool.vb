' Process-wide cache of rendered character images keyed by cell size, back color, fore color and
' character. The one instance is created lazily by GetSingleton. GetCachedImage and Contains only
' read, while AddCachedImage builds whatever levels of the nested lookup are missing. Nothing here
' removes or replaces an entry, so an image stays cached for the life of the instance.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    ''' <summary>
    ''' cached Singleton to speed up things a little bit
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> Public Class UICachedCharPool

        Private Shared s_Instance As UICachedCharPool

        ''' <summary>
        ''' Creates the instance on the first call and returns the same object afterwards; the
        ''' private constructor makes this the only way to get one.
        ''' </summary>
        Public Shared Function GetSingleton() As UICachedCharPool
            If s_Instance Is Nothing Then
                s_Instance = New UICachedCharPool
            End If
            Return s_Instance
        End Function

        ''' <summary>
        ''' Four nested dictionaries searched in the order size, back color, fore color, character.
        ''' A level exists only once something has been added beneath it.
        ''' </summary>
        Private m_Lookup As Dictionary(Of Size, Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image))))

        Private Sub New()
            MyBase.New()
            m_Lookup = New Dictionary(Of Size, Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image))))
        End Sub

        ''' <summary>
        ''' Walks the four levels and returns Nothing as soon as one key is absent, so a miss
        ''' neither throws nor creates entries.
        ''' </summary>
        Public Function GetCachedImage(ByVal size As Size, ByVal backcolor As Color, _
                                       ByVal forecolor As Color, ByVal ch As Char) As Image
            Dim image As Image = Nothing
            If m_Lookup.ContainsKey(size) Then
                Dim d_chToCol As Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image))) = m_Lookup(size)
                If d_chToCol.ContainsKey(backcolor) Then
                    Dim d_colToBmp As Dictionary(Of Color, Dictionary(Of Char, Image)) = d_chToCol(backcolor)
                    If d_colToBmp.ContainsKey(forecolor) Then
                        Dim d_chToBmp As Dictionary(Of Char, Image) = d_colToBmp(forecolor)
                        If d_chToBmp.ContainsKey(ch) Then
                            image = d_chToBmp(ch)
                        End If
                    End If
                End If
            End If
            Return image
        End Function

        ''' <summary>
        ''' Same walk as GetCachedImage, answering only whether an image is stored.
        ''' </summary>
        Public Function Contains(ByVal size As Size, ByVal backcolor As Color, ByVal forecolor As Color, ByVal ch As Char) As Boolean
            If m_Lookup.ContainsKey(size) Then
                Dim d_chToCol As Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image))) = m_Lookup(size)
                If d_chToCol.ContainsKey(backcolor) Then
                    Dim d_colToBmp As Dictionary(Of Color, Dictionary(Of Char, Image)) = d_chToCol(backcolor)
                    If d_colToBmp.ContainsKey(forecolor) Then
                        Dim d_chToBmp As Dictionary(Of Char, Image) = d_colToBmp(forecolor)
                        If d_chToBmp.ContainsKey(ch) Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Creates each missing level on the way down, then stores the image under ch.
        ''' </summary>
        Public Sub AddCachedImage(ByVal size As Size, ByVal backcolor As Color, _
                                  ByVal forecolor As Color, ByVal ch As Char, ByVal bitmap As Image)
            Dim d_chToCol As Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image)))
            If m_Lookup.ContainsKey(size) Then
                d_chToCol = m_Lookup(size)
            Else
                d_chToCol = New Dictionary(Of Color, Dictionary(Of Color, Dictionary(Of Char, Image)))
                m_Lookup.Add(size, d_chToCol)
            End If
            Dim d_colToBmp As Dictionary(Of Color, Dictionary(Of Char, Image))
            If d_chToCol.ContainsKey(backcolor) Then
                d_colToBmp = d_chToCol(backcolor)
            Else
                d_colToBmp = New Dictionary(Of Color, Dictionary(Of Char, Image))
                d_chToCol.Add(backcolor, d_colToBmp)
            End If
            Dim d_chToBmp As Dictionary(Of Char, Image)
            If d_colToBmp.ContainsKey(forecolor) Then
                d_chToBmp = d_colToBmp(forecolor)
            Else
                d_chToBmp = New Dictionary(Of Char, Image)
                d_colToBmp.Add(forecolor, d_chToBmp)
            End If
            ' An image already stored for the same key is kept and the new one is ignored, so a
            ' caller must not expect its bitmap to be the one cached.
            If Not d_chToBmp.ContainsKey(ch) Then
                d_chToBmp.Add(ch, bitmap)
            End If
        End Sub
    End Class
End Namespace
