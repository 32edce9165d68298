' Holds warning and error entries: ErrInfo stores one entry's severity, row number, error number
' and message, written together through SetVal and read through read-only properties.
' ErrInfoCollection keeps such entries in an ArrayList behind IList, ICollection, IEnumerable and
' ICloneable, adds typed overloads next to the Object-typed interface members, and enumerates
' through a nested enumerator that reads the live list by index.
Imports System.Collections

''' <summary>CSV処理用エラー参照クラス</summary>
Public Class ErrInfo

    ''' <summary>
    ''' Severity in rising order; CsvUtility passes WRN for an empty path, a missing file and
    ''' column-count mismatches, and ERR for caught exceptions.
    ''' </summary>
    Public Enum ErrKbn
        ''' <summary>情報</summary>
        INF = 0
        ''' <summary>警告</summary>
        WRN = 1
        ''' <summary>エラー</summary>
        ERR = 2
    End Enum

    ''' <summary>区分</summary>
    Private m_Kbn As ErrKbn

    ''' <summary>行番号</summary>
    Private m_RowNo As Integer = 0

    ''' <summary>エラー番号</summary>
    Private m_ErrNo As Integer = 0

    ''' <summary>エラーメッセージ</summary>
    Private m_Msg As String = ""

    ''' <summary>区分</summary>
    Public ReadOnly Property Kbn() As ErrKbn
        Get
            Return m_Kbn
        End Get
    End Property

    ''' <summary>行番号</summary>
    Public ReadOnly Property RowNo() As Integer
        Get
            Return m_RowNo
        End Get
    End Property

    ''' <summary>エラー番号</summary>
    Public ReadOnly Property ErrNo() As Integer
        Get
            Return m_ErrNo
        End Get
    End Property

    ''' <summary>エラーメッセージ</summary>
    Public ReadOnly Property Msg() As String
        Get
            Return m_Msg
        End Get
    End Property

    ''' <summary>設定</summary>
    ''' <param name="kbn">区分</param>
    ''' <param name="rowNo">行番号</param>
    ''' <param name="errNo">エラー番号</param>
    ''' <param name="msg">エラーメッセージ</param>
    Public Sub SetVal(ByVal kbn As ErrKbn, ByVal msg As String, Optional ByVal rowNo As Integer = 0, Optional ByVal errNo As Integer = 0)
        ' All four fields are overwritten together; rowNo and errNo default to 0, so a call that
        ' omits them clears earlier values.
        Me.m_Kbn = kbn
        Me.m_RowNo = rowNo
        Me.m_ErrNo = errNo
        Me.m_Msg = msg
    End Sub

End Class

''' <summary>エラー/メッセージ格納用クラス</summary>
Public Class ErrInfoCollection
    Implements ICollection
    Implements IEnumerable
    Implements ICloneable
    Implements IList

    ''' <summary>エラー/メッセージ格納配列</summary>
    Private m_ErrInfos As ArrayList = Nothing

    ''' <summary>エラーメッセージへのアクセス用</summary>
    Default Public Property Item(ByVal n As Integer) As ErrInfo
        Get
            ' Entries added through the Object-typed members are not type-checked, so this cast
            ' throws InvalidCastException for anything that is not an ErrInfo.
            Return CType(m_ErrInfos(n), ErrInfo)
        End Get
        Set(ByVal Value As ErrInfo)
            m_ErrInfos(n) = Value
        End Set
    End Property

    ''' <summary>要素数</summary>
    Public ReadOnly Property Length() As Integer
        Get
            ' Returns the same value as Count.
            Return m_ErrInfos.Count
        End Get
    End Property

    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        MyBase.New()

        m_ErrInfos = New ArrayList
    End Sub

    ''' <summary>コンストラクタ</summary>
    ''' <param name="c">コピー元</param>
    Public Sub New(ByVal c As ICollection)
        MyBase.New()

        ' ArrayList copies the element references of c, so the entries themselves are shared with
        ' the source collection.
        m_ErrInfos = New ArrayList(c)
    End Sub

#Region "IList インターフェースの実装"

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Private, so it is reachable only through an IList reference; the public default Item is the
    ''' typed accessor.
    ''' </summary>
    Private Property Item1(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return m_ErrInfos(index)
        End Get
        Set(ByVal value As Object)
            m_ErrInfos(index) = value
        End Set
    End Property

    ''' <summary>
    ''' When the argument is typed as ErrInfo, VB picks the typed Add below; both return the new
    ''' entry's index.
    ''' </summary>
    Public Function Add(ByVal value As Object) As Integer Implements IList.Add
        Return m_ErrInfos.Add(value)
    End Function

    Public Sub Clear() Implements IList.Clear
        m_ErrInfos.Clear()
    End Sub

    Public Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return m_ErrInfos.Contains(value)
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return m_ErrInfos.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        m_ErrInfos.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As Object) Implements IList.Remove
        m_ErrInfos.Remove(value)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_ErrInfos.RemoveAt(index)
    End Sub

#End Region

#Region "独自の拡張インターフェース"

    Public Function Add(ByVal value As ErrInfo) As Integer
        Return m_ErrInfos.Add(value)
    End Function

    Public Function Contains(ByVal value As ErrInfo) As Boolean
        Return m_ErrInfos.Contains(value)
    End Function

    Public Function IndexOf(ByVal value As ErrInfo) As Integer
        Return m_ErrInfos.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As ErrInfo)
        m_ErrInfos.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As ErrInfo)
        m_ErrInfos.Remove(value)
    End Sub

    ''' <summary>
    ''' ErrInfo implements no IComparable, so when there are two or more entries, a comparer that
    ''' can compare ErrInfo objects must be passed.
    ''' </summary>
    Public Sub Sort(ByVal comparer As IComparer)
        m_ErrInfos.Sort(comparer)
    End Sub

#End Region

#Region "ICloneable インターフェースの実装"

    ''' <summary>自身の複製を作成する</summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim c As New ErrInfoCollection
        ' ArrayList.Clone is shallow: the copy gets its own list and its own SyncRoot, but the
        ' ErrInfo objects are shared, so SetVal on one is seen through both.
        c.m_ErrInfos = CType(Me.m_ErrInfos.Clone, ArrayList)
        Return c
    End Function

#End Region

#Region "ICollection インターフェースの実装"

    ''' <summary>
    '''  同期されているかどうか
    ''' </summary>
    ''' <returns>
    '''  同期されていればTrue、同期されていなければFalse
    ''' </returns>
    ''' <remarks>
    '''  コレクションが同期されていればTrue、同期されていなければFalse
    ''' </remarks>
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            ' The collection does no locking of its own; code that shares it across threads has to
            ' lock on SyncRoot.
            Return False
        End Get
    End Property

    ''' <summary>
    '''    同期を取るために使うオブジェクト
    ''' </summary>
    ''' <returns>同期をとるのに利用するオブジェクト</returns>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me.syncObject
        End Get
    End Property

    Private syncObject As New Object()

    ''' <summary>
    '''    要素の数を取得する
    ''' </summary>
    ''' <returns>コレクションの要素の数</returns>
    ''' <remarks>コレクションが含んでいる要素の数をcount値として返す</remarks>
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_ErrInfos.Count
        End Get
    End Property

    ''' <summary>
    '''    配列に要素をコピーする
    ''' </summary>
    ''' <param name="array">コピー先配列</param>
    ''' <param name="index">コピー開始インデックス</param>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_ErrInfos.CopyTo(array, index)
    End Sub

#End Region

#Region "IEnumerable インターフェースの実装"

    ''' <summary>
    '''    コレクション内の要素を順次取得するためのイテレータを返す
    ''' </summary>
    ''' <returns>コレクション要素を順に列挙するループを実行するためのイテレータ</returns>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Each call returns a new enumerator placed before the first entry. It keeps no version
        ' check, so changes made during enumeration are seen instead of raising an exception.
        Return New ErrInfoCollectionEnumerator(Me)
    End Function

#End Region

    ''' <summary>
    '''   ErrInfoCollectionクラス用イテレータ
    ''' </summary>
    Private Class ErrInfoCollectionEnumerator
        Implements System.Collections.IEnumerator

        Public Sub New(ByVal list As ErrInfoCollection)
            Me.list = list
            ' Reset sets position to -1, so the first MoveNext lands on index 0.
            Me.Reset()
        End Sub

        Private list As ErrInfoCollection

        Private position As Integer

        ''' <summary>
        '''   現在の場所の要素を取得する
        ''' </summary>
        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Before the first MoveNext or after the last one, position is out of range and
                ' ArrayList throws ArgumentOutOfRangeException.
                Return Me.list.m_ErrInfos.Item(Me.position)
            End Get
        End Property

        ''' <summary>
        '''   次の要素があるかどうかをチェックし、イテレータを進める
        ''' </summary>
        ''' <returns>
        '''   次の要素がある場合、True
        ''' </returns>
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' Example with two entries: calls move position from -1 to 0 (True), from 0 to 1
            ' (True), then from 1 to 2 (False); later calls keep increasing position and keep
            ' returning False.
            Me.position = Me.position + 1
            If (Me.position >= Me.list.m_ErrInfos.Count) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        '''   Currentが参照する場所を一番最初に戻す
        ''' </summary>
        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            Me.position = -1
        End Sub

    End Class

End Class
