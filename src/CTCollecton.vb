''' <summary>
''' Holds items of type T in the base list, with a separate key table whose keys come from the
''' caller rather than from the item. Only Add(TObject, Key), Remove(TObject, key) and Clear touch
''' the key table, so items added without a key are reachable only by index, and index-based changes
''' leave key entries as they were.
''' </summary>
Public Class CTCollecton(Of T)
    Inherits CollectionBase
    Private _KeyHashTable As New Hashtable
    ''' <summary>
    ''' 返回Item的索引
    ''' </summary>
    ''' <param name="Item">要获取元素类型是RasterCollection的元素的索引</param>
    ''' <returns>元素的索引值</returns>
    Public Function ListIndex(ByVal Item As T) As Integer
        Return List.IndexOf(Item)
    End Function

    Public ReadOnly Property KeyHashTable() As Hashtable
        Get
            Return _KeyHashTable
        End Get
    End Property

    Public Function Add(ByVal TObject As T, ByVal Key As String) As Integer
        ' Removing an existing entry first lets a key be reused: the key then points to the newest
        ' item, while the older item stays in the list.
        If Not _KeyHashTable.Item(Key) Is Nothing Then _KeyHashTable.Remove(Key)
        _KeyHashTable.Add(Key, TObject)
        Return List.Add(TObject)
    End Function

    Public Function Add(ByVal TObject As T) As Integer
        Return List.Add(TObject)
    End Function

    Public Sub Remove(ByVal TObject As T)
        List.Remove(TObject)
    End Sub


    Public Sub Remove(ByVal TObject As T, ByVal key As String)
        List.Remove(TObject)
        _KeyHashTable.Remove(key)
    End Sub

    ''' <summary>
    ''' Removes the entry at index itself, not the first equal one; any key entry for the item
    ''' remains.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

    Default Public Property Item(ByVal Index As Integer) As T
        Get
            Return List(Index)
        End Get
        Set(ByVal Value As T)
            List(Index) = Value
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As T
        Get
            Return _KeyHashTable(Key)
        End Get
    End Property

    Public Overloads Sub Clear()
        MyBase.Clear()
        _KeyHashTable.Clear()
    End Sub
End Class
