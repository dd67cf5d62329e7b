' A typed list of WMAFileInfo records built on CollectionBase, whose inner List does the storage
' while these members cast items on the way in and out. The matching enumerator wraps the
' collection's own non-generic enumerator, so it sees the same items in the same order. Items are
' held by reference and duplicates are allowed.
Namespace musicXP
    <Serializable()> _
    Public Class MusicFileInfoCollection
        Inherits CollectionBase

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies item references from the other collection, so both collections then share the
        ''' same WMAFileInfo objects.
        ''' </summary>
        Public Sub New(ByVal value As MusicFileInfoCollection)
            Me.AddRange(value)
        End Sub

        Public Sub New(ByVal value() As WMAFileInfo)
            Me.AddRange(value)
        End Sub

        Default Public Property Item(ByVal index As Integer) As WMAFileInfo
            Get
                Return CType(List(index), WMAFileInfo)
            End Get
            Set(ByVal Value As WMAFileInfo)
                List(index) = Value
            End Set
        End Property

        Public Function Add(ByVal value As WMAFileInfo) As Integer
            ' Returns the zero-based position of the new item, so the first Add on an empty
            ' collection returns 0.
            Return (List.Add(value))
        End Function

        Public Sub AddRange(ByVal value() As WMAFileInfo)
            For i As Integer = 0 To value.Length - 1
                Me.Add(value(i))
            Next i
        End Sub

        ''' <summary>
        ''' The loop bound is evaluated once, so passing this same collection copies it exactly
        ''' once: 3 items become 6.
        ''' </summary>
        Public Sub AddRange(ByVal value As MusicFileInfoCollection)
            For i As Integer = 0 To value.Count - 1
                Me.Add(value(i))
            Next i
        End Sub

        Public Function Contains(ByVal value As WMAFileInfo) As Boolean
            ' Matching uses Equals, which WMAFileInfo does not override here, so only the same
            ' object is found, not an equal copy.
            Return (List.Contains(value))
        End Function

        Public Sub CopyTo(ByVal array() As WMAFileInfo, ByVal index As Integer)
            List.CopyTo(array, index)
        End Sub

        Public Function IndexOf(ByVal value As WMAFileInfo) As Integer
            Return (List.IndexOf(value))
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As WMAFileInfo)
            List.Insert(index, value)
        End Sub

        Public Function GetEnumerator() As MusicFileInfoEnumerator
            Return (New MusicFileInfoEnumerator(Me))
        End Function

        ''' <summary>
        ''' Removes the first matching reference only, and CollectionBase throws ArgumentException
        ''' if the item is absent.
        ''' </summary>
        Public Sub Remove(ByVal value As WMAFileInfo)
            List.Remove(value)
        End Sub
    End Class

    Public Class MusicFileInfoEnumerator
        Implements IEnumerator
        Private baseEnumerator As IEnumerator

        Public Sub New(ByVal mappings As MusicFileInfoCollection)
            ' The base enumerator starts before the first item, so MoveNext must be called before
            ' Current is read.
            baseEnumerator = CType(mappings, IEnumerable).GetEnumerator

        End Sub

        Public ReadOnly Property Current() As WMAFileInfo
            Get
                Return CType(baseEnumerator.Current, WMAFileInfo)
            End Get

        End Property

        Private ReadOnly Property IEnumerator_Current() As Object Implements IEnumerator.Current
            Get
                Return baseEnumerator.Current
            End Get
        End Property

        Public Function MoveNext() As Boolean
            Return baseEnumerator.MoveNext
        End Function

        ''' <summary>
        ''' The public and interface versions advance one shared inner position, so mixing them
        ''' skips items.
        ''' </summary>
        Public Function IEnumerator_MoveNext() As Boolean Implements IEnumerator.MoveNext
            Return baseEnumerator.MoveNext
        End Function

        Public Sub Reset()
            baseEnumerator.Reset()
        End Sub

        Public Sub IEnumerator_Reset() Implements IEnumerator.Reset
            baseEnumerator.Reset()
        End Sub

    End Class
End Namespace
