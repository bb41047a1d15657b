Namespace [Shared].BxTypes
    ''' <summary>
    ''' Spans may overlap and are not sorted. Every query scans all spans in list order.
    ''' </summary>
    Public Class BxLongSpanCollection
        Inherits System.Collections.ObjectModel.Collection(Of Bridalio.Shared.BxTypes.BxLongSpanWithTag)

        ''' <summary>
        ''' Liefert die letzte Adresse von allen Definierten Spannen
        ''' </summary>
        ''' <returns>
        ''' Die letzte Adresse innerhalb aller definierten Spannen. WENN das Ergebnis -1 ist, dann
        '''   wurden keine Spannendaten gefunden.
        ''' </returns>
        ''' <remarks>
        ''' <code>
        '''  Span1    |----------|
        '''  Span2                              |----|
        '''  Span3              |---|
        ''' 
        '''  LastaddressInSpans = Max(span1,span2,span3) 
        ''' </code>
        ''' </remarks>
        Private Function LastAddressInSpans() As Long
            ' An empty collection yields -1.
            Dim result As Long = -1
            For Each s As Bridalio.Shared.BxTypes.BxLongSpan In Me
                result = Math.Max(result, s.Last)
            Next
            Return result
        End Function

        Public Function IntersectsWithAnySpan(ByVal address As Long) As Boolean
            For Each i As BxLongSpanWithTag In Me
                If i.Intersects(address) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Liefert die nächste Adresse, die von den Spannen gesetzt wird.
        ''' </summary>
        ''' <returns>
        ''' Die nächste Adresse, die von den Spannen gesetzt wird.
        ''' WENN das Ergebnis -1 ist, dann kommt keine Adresse mehr und die Liste kann als
        ''' abgearbeitet angesehen werden.
        ''' </returns>
        Public Function NextAddressInSpans(ByVal StartAddress As Long) As Long
            ' Letztes maximales Ende
            Dim toReturn As Long = LastAddressInSpans()
            ' Returns -1 when StartAddress lies beyond the last address of every span. For an
            ' empty collection this holds for any StartAddress of 0 or more.
            If toReturn < StartAddress Then
                Return -1
            End If

            ' This starts from the overall last address and lowers it to the start of any span
            ' beginning after StartAddress.
            For Each s As Bridalio.Shared.BxTypes.BxLongSpanWithTag In Me
                If s.Intersects(toReturn) Then
                    toReturn = Math.Max(s.First, StartAddress)
                End If

                If s.Start > StartAddress Then
                    toReturn = Math.Min(toReturn, s.Start)
                End If
            Next
            Return toReturn
        End Function

        ''' <summary>
        ''' Zu einer gegebenen Adresse wird die nächste Adresse zurückgegeben, die innerhalb
        ''' der Spannen(SpanCollection) NICHT  enthalten ist.
        ''' </summary>
        ''' <returns>
        ''' Die nächste Adresse, die von den Spannen NICHT gesetzt wird.
        ''' </returns>
        Public Function NextAddressOutsideSpans(ByVal StartAddress As Long) As Long
            ' Passes are made in list order until no span contains the result. After jumping to
            ' s.Last + 1, spans earlier in the list are checked again in the next pass.
            Dim res As Long = StartAddress
            Dim moved As Boolean = True
            Do While moved
                moved = False
                For Each s As Bridalio.Shared.BxTypes.BxLongSpanWithTag In Me
                    If s.Intersects(res) Then
                        res = s.Last + 1
                        moved = True
                    End If
                Next
            Loop
            Return res
        End Function

        ''' <summary>
        ''' Liefert die letzte Adresse oberhalb einer Adresse 
        ''' WENN die Liste durchlaufen wurde wird -1 zurückgegeben
        ''' </summary>
        ''' <param name="StartAddress">Die Startadresse.</param>
        Public Function LastAddressInSpans(ByVal StartAddress As Long) As Long
            ' Returns -1 when StartAddress lies beyond the last address of every span.
            Dim toReturn As Long = LastAddressInSpans()
            If toReturn < StartAddress Then
                Return -1
            End If

            For Each s As Bridalio.Shared.BxTypes.BxLongSpanWithTag In Me
                If s.Intersects(toReturn) Then
                    toReturn = Math.Max(toReturn, s.Last)
                End If
            Next
            Return toReturn
        End Function

    End Class
End Namespace
