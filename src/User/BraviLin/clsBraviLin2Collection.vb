' Defines a keyed note base class and an abstract collection of such notes. The collection gives
' new items automatic keys, finds items by position or by a key that ignores case, and raises its
' Modified flag through the CollectionBase change hooks. It saves itself as an XML string: a
' Collection root carries ItemCount, each entry has its own ItemN element, and a
' CollectionCustomized element holds extra subclass data. The binary methods wrap that XML string,
' and reading it back relies on the subclass's NewItem to create each empty item before that item
' loads its own XML.
Imports System.Xml
Imports ComFun.ModuleCommonFunction


Namespace User.BraviLin
<Serializable()> _
Public MustInherit Class clsBraviLin2
    Inherits clsBraviLin
    Implements IPSNote2

    ''' <summary>
    ''' The key is kept in the inherited property bag under "Key"; the collection's string indexer
    ''' and its automatic key numbering both match on it.
    ''' </summary>
    Public Property Key() As String Implements IPSNote2.Key
        Get
            Return PropertyValue("Key")
        End Get
        Set(ByVal Value As String)
            PropertyValue("Key") = Value
        End Set
    End Property

End Class

<Serializable()> _
Public MustInherit Class clsBraviLin2Collection
    Inherits System.Collections.CollectionBase
    Public CanBeXmlSerialized As Boolean = True
    Private mModified As Boolean '保存集合是否被修改过
    Public Property Modified() As Boolean
        Get
            Return mModified
        End Get
        Set(ByVal Value As Boolean)
            mModified = Value
        End Set
    End Property

    ''' <summary>
    ''' An out of range index is not thrown to the caller: the error is shown through AlertError and
    ''' Nothing is returned.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As IPSNote2
        Get
            Try
                Return List(Index)
            Catch ex As Exception
                AlertError(ex.ToString)
            End Try
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order and compares both keys upper-cased, so "3k" finds an item keyed
    ''' "3K"; the first match wins and Nothing means no match.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As IPSNote2
        Get
            For i As Integer = 0 To List.Count - 1
                If UCase(CType(List.Item(i), IPSNote2).Key) = UCase(Key) Then
                    Return List.Item(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' XmlDeSerialize calls this once per stored item, so it must return a fresh object that has an
    ''' XmlDeserialize method.
    ''' </summary>
    Public MustOverride Function NewItem() As Object

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only ever increases, per collection instance; Clear, Remove and deserialization never reset
    ''' it.
    ''' </summary>
    Private m_CounterBase As Integer 'define for key auto increment
    Public Overridable Sub Add(ByVal c As User.BraviLin.IPSNote2, Optional ByVal Before As Integer = -1)
        If c Is Nothing Then
            Alert("IPCollectionItem is nothing and can't be added to collection.")
            Exit Sub
        End If
        ' An empty key gets "<n>K" from the next free counter value. Example: counter 0 with "1K"
        ' and "2K" taken tries 1K, 2K, then takes 3K and leaves the counter at 3.
        If IsEmptyStr(c.Key) Then
            Do While True
                m_CounterBase += 1
                If Me.Item(m_CounterBase & "K") Is Nothing Then Exit Do
            Loop
            c.Key = m_CounterBase & "K"
        End If

        ' A negative Before, or an empty list, appends; otherwise Before is the insert position
        ' and must lie between 0 and Count.
        If Before < 0 Or List.Count = 0 Then
            List.Add(c)
        Else
            List.Insert(Before, c)
        End If
    End Sub

    ''' <summary>
    ''' Walks the enumerator, so the result equals Count.
    ''' </summary>
    Public Function EntryCount() As Integer
        Dim enumerator As IEnumerator
        Dim Count As Integer = 0
        enumerator = List.GetEnumerator
        While enumerator.MoveNext
            Count = Count + 1
        End While
        Return Count
    End Function

    Public Sub Remove(ByVal cObject As Object)
        List.Remove(cObject)
    End Sub

    Public Sub Remove(ByVal Index As Integer)
        List.RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' Late-bound call: each stored item must expose its own PropertiesListString; entries are
    ''' numbered from 0.
    ''' </summary>
    Public Function PropertiesListString() As String
        Dim strTemp As String = "集合类有如下子项："
        For i As Integer = 0 To Count - 1
            strTemp &= "第" & i.ToString & "项【"
            strTemp &= List(i).PropertiesListString & "】"
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Returns Nothing after alerting if XML building or the byte conversion fails.
    ''' </summary>
    Public Overridable Function BinarySerialize() As Byte()
        Try
            Return SerializeString(XmlSerialize)
        Catch ex As Exception
            AlertError("Class BinarySerialize error. Error info:" & ex.ToString)
        End Try
        Return Nothing
    End Function

    Public Overridable Function BinaryDeSerialize(ByVal aBytes As Byte()) As Boolean
        Try
            XmlDeSerialize(DeSerializeString(aBytes))
            Return True
        Catch ex As Exception
            AlertError("Class BinaryDeserialize error. Error info:" & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Two items give &lt;Collection Modified=".."
    ''' ItemCount="2"&gt;&lt;Item0&gt;..&lt;/Item0&gt;&lt;Item1&gt;..&lt;/Item1&gt;&lt;CollectionCustomized/&gt;&lt;/Collection&gt;;
    ''' each item's XmlSerialize output becomes InnerXml, so it must be a well-formed fragment.
    ''' </summary>
    Public Function XmlSerialize() As String
        Dim mDoc As XmlDocument = New XmlDocument '创建类文档
        Dim mElesRoot As XmlElement = mDoc.CreateElement("Collection")
        '加载集合类信息
        mElesRoot.SetAttribute("Modified", mModified)
        mElesRoot.SetAttribute("ItemCount", Me.Count)

        Dim mEle As XmlElement
        For i As Integer = 0 To Me.Count - 1
            mEle = mDoc.CreateElement(String.Format("Item{0}", i.ToString))
            mEle.InnerXml = List(i).XmlSerialize
            mElesRoot.AppendChild(mEle)
        Next

        mEle = mDoc.CreateElement("CollectionCustomized")
        InheritedXmlSerialize(mEle)
        mElesRoot.AppendChild(mEle)

        mDoc.AppendChild(mElesRoot)
        Return mDoc.InnerXml
    End Function
    ''' <summary>
    ''' Hook for subclasses to write extra state into the CollectionCustomized element; the base
    ''' writes nothing.
    ''' </summary>
    Protected Overridable Sub InheritedXmlSerialize(ByVal cElement As XmlElement)
    End Sub
    ''' <summary>
    ''' Returns False when the document is empty; otherwise it needs a Collection root with an
    ''' ItemCount attribute and ItemN elements from 0 to ItemCount-1.
    ''' </summary>
    Public Function XmlDeSerialize(ByVal strXML As String) As Boolean
        Dim mDoc As XmlDocument = New XmlDocument
        mDoc.LoadXml(strXML)
        If Not mDoc.HasChildNodes Then Exit Function
        Dim mEle As XmlElement
        Dim objItem As Object
        Dim i, iCount As Integer
        Dim mElesRoot As XmlElement = mDoc.Item("Collection")

        If mElesRoot.HasAttribute("Modified") Then
            mModified = mElesRoot.GetAttribute("Modified")
        End If
        iCount = mElesRoot.Attributes.Item("ItemCount").Value
        ' Clear and each Add fire OnClear and OnInsert, so Modified is True when loading finishes,
        ' whatever the stored attribute said.
        List.Clear()
        For i = 0 To iCount - 1
            objItem = NewItem()
            mEle = mElesRoot.Item(String.Format("Item{0}", i.ToString))
            objItem.XmlDeserialize(mEle.InnerXml)
            List.Add(objItem)
        Next

        mEle = mElesRoot.Item("CollectionCustomized")
        ' CollectionCustomized is optional, so XML written without it still loads.
        If Not mEle Is Nothing Then InheritedXmlDeSerialize(mEle)
        XmlDeSerialize = True
    End Function
    Protected Overridable Sub InheritedXmlDeSerialize(ByVal cElement As XmlElement)
    End Sub

    ''' <summary>
    ''' Every change hook only raises the flag; nothing in the collection lowers it, so callers
    ''' reset Modified themselves.
    ''' </summary>
    Protected Overrides Sub OnClear()
        Modified = True
    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        Modified = True
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        Modified = True
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        Modified = True
    End Sub

End Class
End Namespace
