' Keeps CRaster objects in three parallel stores: the base list (order and index), a hashtable
' from each raster's Key to the raster, and a list of Boolean selection flags matched to the list
' by index. Add and both Remove overloads change all three together and try to undo partial
' changes when an exception occurs, returning -1 instead of throwing. The SelectedItem default
' properties turn a key, raster or index into a list position and read or write that position's
' flag. Setting a flag to True first clears every flag, so only one item stays selected.
Imports System
Imports System.Collections
Imports System.Collections.Generic

Public Class CRasterCollecton
    Inherits CollectionBase

    ''' <summary>
    ''' Maps each raster's Key to the raster; Hashtable.Add throws on a key that is already present,
    ''' and Add relies on that exception to reject duplicates.
    ''' </summary>
    Private _KeyHashTable As New Hashtable
    ''' <summary>
    ''' Holds one flag per list entry at the same index, so it must stay the same length as List for
    ''' the index lookups in SelectedItem to hold.
    ''' </summary>
    Private _lstSelected As New List(Of Boolean)

    ''' <summary>
    ''' 返回Item的索引
    ''' </summary>
    ''' <param name="Item">要获取元素类型是RasterCollection的元素的索引</param>
    ''' <returns>元素的索引值</returns>
    Public Function ListIndex(ByVal Item As CRaster) As Integer
        ' IList.IndexOf returns -1 when the raster is not in the list.
        Return List.IndexOf(Item)
    End Function

    Public ReadOnly Property KeyHashTable() As Hashtable
        Get
            Return _KeyHashTable
        End Get
    End Property


    ''' <summary>
    ''' 添加一个CRaster到集合中
    ''' </summary>
    ''' <param name="Raster">要添加的CRaster，如果类中已存在Key值相同的项，添加将失败</param>
    ''' <returns>加入工程中的项，返回Item的索引，如果添加失败，将返回-1</returns>
    Public Function Add(ByVal Raster As CRaster) As Integer
        ' Nothing assigned to an Integer gives 0.
        Dim ret As Integer = Nothing
        Try

            ' The order is list, key, then flag. For example, a raster whose Key is already used
            ' is placed at index n, then Hashtable.Add throws, and the catch takes it back out and
            ' returns -1.
            ret = List.Add(Raster)
            _KeyHashTable.Add(Raster.Key, Raster)
            _lstSelected.Add(False)

        Catch ex As Exception
            '如果添加过程中，出现异常，就会回滚所作的修改，返回-1表示失败。
            If Item(ret) Is Raster Then List.RemoveAt(ret)
            ' The key entry is removed only when it maps to this very raster, so an earlier raster
            ' holding the same key keeps its entry.
            If _KeyHashTable(Raster.Key) Is Raster Then _KeyHashTable.Remove(Raster.Key)
            If Not _lstSelected.Count = Count Then _lstSelected.Remove(ret)
            Return -1
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' 从工程中移除指定的元素
    ''' </summary>
    ''' <param name="Raster">要从工程中移除的元素，Raster必须是工程中的肯定存在的元素</param>
    ''' <returns>成功移除返回1，失败返回-1</returns>
    Public Function Remove(ByVal Raster As CRaster) As Integer
        Dim Index As Integer, IsSelected As Boolean, TotalItem As Integer
        Try
            ' This is the count before removal; the catch compares each store against it to see
            ' which ones already shrank.
            TotalItem = Count
            Index = ListIndex(Raster)
            ' The flag is saved so the catch can restore it. For a raster not in the collection,
            ' Index is -1 and this read throws before anything changes.
            IsSelected = _lstSelected(Index)
            _lstSelected.RemoveAt(ListIndex(Raster))
            List.Remove(Raster)
            _KeyHashTable.Remove(Raster.Key)
        Catch ex As Exception
            '移除时，发生了异常，回滚所作的修改
            If Not List.Count = TotalItem Then List.Add(Raster)
            If Not _KeyHashTable.Count = TotalItem Then _KeyHashTable.Add(Raster.Key, Raster)
            If Not _lstSelected.Count = TotalItem Then _lstSelected.Add(IsSelected)
            Return -1
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' 从工程中移除指定的元素
    ''' </summary>
    ''' <param name="Key">要从工程中移除的元素的Key值，必须是工程中的实际存在的，否则将返回-1</param>
    ''' <returns>成功移除返回1，失败返回-1</returns>
    Public Function Remove(ByVal Key As String) As Integer
        Dim iCount As Integer, Index As Integer, TObject As CRaster, IsSelected As Boolean
        ' The lookup runs outside the Try. An unknown key gives Nothing, ListIndex returns -1, and
        ' the flag read at -1 throws inside the Try, giving -1.
        TObject = Item(Key)
        Try
            iCount = Count
            Index = ListIndex(TObject)
            IsSelected = _lstSelected(Index)
            If Not TObject Is Nothing Then
                _lstSelected.RemoveAt(ListIndex(TObject))
                List.Remove(TObject)
                _KeyHashTable.Remove(Key)
                Return 1
            End If
        Catch ex As Exception
            '移除时，发生了异常，回滚所作的修改
            If Not List.Count = iCount Then List.Add(TObject)
            If Not _KeyHashTable.Count = iCount Then _KeyHashTable.Add(Key, TObject)
            If Not _lstSelected.Count = iCount Then _lstSelected.Add(IsSelected)
            Return -1
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' 移除指定索引的元素
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        ' Going through Remove(CRaster) drops the key and the flag as well; its result is
        ' discarded, so a failed removal is silent.
        Remove(Item(index))
    End Sub
    ''' <summary>
    ''' 获取或设置指定索引的元素的选中状态
    ''' </summary>
    ''' <value>元素的选中状态.</value>
    ''' <returns>元素选中状态</returns>
    ''' <remarks>设置选中状态时，如果值设置为True，那么其他未选中的元素可能会受到影响 </remarks>
    Default Public Property SelectedItem(ByVal Key As String) As Boolean
        Get
            ' Resolves the key to a raster through the hashtable, then to a list position, then to
            ' that position's flag.
            Return _lstSelected(List.IndexOf(Item(Key)))
        End Get
        Set(ByVal Value As Boolean)
            ' Clearing first makes True exclusive: with flags [True, False, False], setting the
            ' third item to True gives [False, False, True].
            If Value Then
                Dim i As Integer
                For i = 0 To Count - 1
                    _lstSelected(i) = False
                Next
            End If
            _lstSelected(List.IndexOf(Item(Key))) = Value
        End Set
    End Property

    ''' <summary>
    ''' 获取或设置指定索引的元素的选中状态
    ''' </summary>
    ''' <value>元素的选中状态</value>
    ''' <returns>元素选中状态</returns>
    ''' <remarks>设置选中状态时，如果值设置为True，那么其他未选中的元素可能会受到影响 </remarks>
    Default Public Property SelectedItem(ByVal Raster As CRaster) As Boolean
        Get
            Return _lstSelected(List.IndexOf(Raster))
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Dim i As Integer
                For i = 0 To Count - 1
                    _lstSelected(i) = False
                Next
            End If
            _lstSelected(List.IndexOf(Raster)) = value
        End Set
    End Property

    ''' <summary>
    ''' 获取或设置指定索引的元素的选中状态
    ''' </summary>
    ''' <value>元素的选中状态</value>
    ''' <returns>元素选中状态</returns>
    ''' <remarks>设置选中状态时，如果值设置为True，那么其他未选中的元素可能会受到影响 </remarks>
    Default Public Property SelectedItem(ByVal index As Integer) As Boolean
        Get
            Return _lstSelected.Item(index)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Dim i As Integer
                For i = 0 To Count - 1
                    _lstSelected(i) = False
                Next
            End If
            _lstSelected.Item(index) = value
        End Set
    End Property


    Public Property Item(ByVal Index As Integer) As CRaster
        Get
            Return List(Index)
        End Get
        Set(ByVal Value As CRaster)
            ' The key table follows the list: the old item's key goes, the new item's comes.
            _KeyHashTable.Remove(Item(Index).Key)
            List(Index) = Value
            ' The indexer assignment overwrites any entry already under this key instead of
            ' throwing; the selection flag at Index carries over to the new raster.
            _KeyHashTable(Value.Key) = Value
        End Set
    End Property

    Public ReadOnly Property Item(ByVal Key As String) As CRaster
        Get
            ' Hashtable returns Nothing for a key it does not hold.
            Return _KeyHashTable(Key)
        End Get
    End Property

    Public Overloads Sub Clear()
        ' MyBase.Clear empties only List; the key table and the flags are cleared right after so
        ' all three stay the same length.
        MyBase.Clear()
        _KeyHashTable.Clear()
        _lstSelected.Clear()
    End Sub


End Class
