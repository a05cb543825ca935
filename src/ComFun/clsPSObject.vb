' ComFun: the maker's common library (property-bag objects, collections and command trees).
Imports System.Data.SqlClient
Imports System.Xml

Namespace ComFun

    ''' <summary>One named value of a property bag.</summary>
    <Serializable()> _
    Public Class clsProperty
        Public Name As String
        Public PropertyValue As Object
        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Name = name
            PropertyValue = value
        End Sub
    End Class

    ''' <summary>Named values, found without regard to case, in the order they were added.</summary>
    <Serializable()> _
    Public Class clsProperties
        Implements IEnumerable
        Private ReadOnly mList As New List(Of clsProperty)
        ''' <summary>
        ''' mList keeps the insertion order for index access and enumeration, while mIndex finds
        ''' entries by name, ignoring case. Only Add writes to either, so the two stay in step.
        ''' </summary>
        Private ReadOnly mIndex As New Dictionary(Of String, clsProperty)(StringComparer.OrdinalIgnoreCase)
        Default Public ReadOnly Property Item(ByVal name As String) As clsProperty
            Get
                Dim p As clsProperty = Nothing
                ' An unknown name gives Nothing rather than throwing.
                mIndex.TryGetValue(name, p)
                Return p
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsProperty
            Get
                ' An index out of range throws, unlike the lookup by name.
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function Contains(ByVal name As String) As Boolean
            Return mIndex.ContainsKey(name)
        End Function
        Public Function Add(ByVal name As String, ByVal value As Object) As clsProperty
            ' Adding a name that already exists, in any case, keeps its first spelling and
            ' position and only replaces the value. For example, Add("Key", 1) then Add("KEY", 2)
            ' leaves one entry named "Key" with the value 2.
            Dim p As clsProperty = Item(name)
            If p Is Nothing Then
                p = New clsProperty(name, value)
                mList.Add(p)
                mIndex(name) = p
            Else
                p.PropertyValue = value
            End If
            Return p
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>Base of the program's records: a property bag with a modified flag and XML form.</summary>
    <Serializable()> _
    Public Class clsPSObject
        ''' <summary>
        ''' Every value of a record lives here; the typed properties of subclasses read and write
        ''' through PropertyValue.
        ''' </summary>
        Protected mProperties As New clsProperties
        Private mModified As Boolean

        ''' <summary>Value of a property; setting a name not yet added adds it.</summary>
        Public Property PropertyValue(ByVal name As String) As Object
            Get
                ' An unknown name reads as Nothing. The setter never touches mModified, so
                ' changing a value does not mark the record modified; callers set Modified
                ' themselves.
                Dim p As clsProperty = mProperties(name)
                If p Is Nothing Then Return Nothing
                Return p.PropertyValue
            End Get
            Set(ByVal value As Object)
                mProperties.Add(name, value)
            End Set
        End Property

        ''' <summary>
        ''' Works the same as setting PropertyValue, so calling it for an existing name overwrites
        ''' the value.
        ''' </summary>
        Public Sub AddProp(ByVal name As String, ByVal defaultValue As Object)
            mProperties.Add(name, defaultValue)
        End Sub

        Public Function HasProp(ByVal name As String) As Boolean
            Return mProperties.Contains(name)
        End Function

        Public Property Modified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal value As Boolean)
                mModified = value
            End Set
        End Property

        ''' <summary>
        ''' Here it is the same flag as Modified; clsPSObjectCollection overrides it to include its
        ''' entries.
        ''' </summary>
        Public Overridable Property WholeModified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal value As Boolean)
                mModified = value
            End Set
        End Property

        ''' <summary>"Name=Value" pairs separated by tabs.</summary>
        Public Function PropertiesListString() As String
            Dim parts As New List(Of String)
            For Each p As clsProperty In mProperties
                ' Nested records are left out, and Convert.ToString turns a value of Nothing into
                ' "".
                If Not TypeOf p.PropertyValue Is clsPSObject Then parts.Add(p.Name & "=" & Convert.ToString(p.PropertyValue))
            Next
            Return String.Join(vbTab, parts.ToArray())
        End Function

        Public Function XmlSerialize() As String
            Dim doc As New XmlDocument
            ' The root element is named "Object".
            doc.AppendChild(WriteXml(doc, "Object"))
            Return doc.OuterXml
        End Function

        Public Function XmlDeSerialize(ByVal xml As String) As Boolean
            ' Empty or null XML returns False without touching the object. Parse and conversion
            ' errors also return False, but properties read before the failure stay set.
            If String.IsNullOrEmpty(xml) Then Return False
            Try
                Dim doc As New XmlDocument
                doc.LoadXml(xml)
                ReadXml(doc.DocumentElement)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Friend Overridable Function WriteXml(ByVal doc As XmlDocument, ByVal name As String) As XmlElement
            ' Each property becomes a Prop element with a Name attribute. Nested records carry a
            ' Class attribute, with the assembly-qualified type, and their own Prop elements.
            ' Plain values carry a Type attribute and text. Nothing and DBNull get neither
            ' attribute, and ReadXml reads that back as Nothing.
            Dim el As XmlElement = doc.CreateElement(name)
            el.SetAttribute("Modified", mModified.ToString())
            For Each p As clsProperty In mProperties
                Dim pe As XmlElement
                If TypeOf p.PropertyValue Is clsPSObject Then
                    pe = DirectCast(p.PropertyValue, clsPSObject).WriteXml(doc, "Prop")
                    pe.SetAttribute("Class", p.PropertyValue.GetType().AssemblyQualifiedName)
                Else
                    pe = doc.CreateElement("Prop")
                    If p.PropertyValue IsNot Nothing AndAlso Not IsDBNull(p.PropertyValue) Then
                        pe.SetAttribute("Type", p.PropertyValue.GetType().FullName)
                        ' Byte arrays are written as Base64, dates in the round-trip "o" format,
                        ' and other IConvertible values with the invariant culture, so a Decimal
                        ' 1.5 is written as "1.5" in any locale. Values of any other type are not
                        ' written at all.
                        If TypeOf p.PropertyValue Is Byte() Then
                            pe.InnerText = Convert.ToBase64String(DirectCast(p.PropertyValue, Byte()))
                        ElseIf TypeOf p.PropertyValue Is Date Then
                            pe.InnerText = DirectCast(p.PropertyValue, Date).ToString("o")
                        ElseIf TypeOf p.PropertyValue Is IConvertible Then
                            pe.InnerText = Convert.ToString(p.PropertyValue, Globalization.CultureInfo.InvariantCulture)
                        Else
                            Continue For
                        End If
                    End If
                End If
                pe.SetAttribute("Name", p.Name)
                el.AppendChild(pe)
            Next
            Return el
        End Function

        Friend Overridable Sub ReadXml(ByVal el As XmlElement)
            ' Only direct child Prop elements are read. A nested record that already exists is
            ' filled in place; otherwise one is created from the Class attribute.
            For Each pe As XmlElement In el.SelectNodes("Prop")
                Dim name As String = pe.GetAttribute("Name")
                If pe.HasAttribute("Class") Then
                    Dim o As clsPSObject = TryCast(PropertyValue(name), clsPSObject)
                    If o Is Nothing Then o = DirectCast(Activator.CreateInstance(Type.GetType(pe.GetAttribute("Class"), True), True), clsPSObject)
                    o.ReadXml(pe)
                    PropertyValue(name) = o
                ElseIf pe.HasAttribute("Type") Then
                    ' The type is looked up by its full name alone, which finds core library types
                    ' such as System.Int32 and types of this assembly. When no type is found, the
                    ' text is kept as a String.
                    Dim t As Type = Type.GetType(pe.GetAttribute("Type"))
                    Dim v As Object
                    If t Is GetType(Byte()) Then
                        v = Convert.FromBase64String(pe.InnerText)
                    ElseIf t Is GetType(Date) Then
                        v = Date.Parse(pe.InnerText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
                    ElseIf t IsNot Nothing AndAlso t.IsEnum Then
                        ' Convert.ToString writes an enum as its member name, which Enum.Parse
                        ' reads back here.
                        v = [Enum].Parse(t, pe.InnerText)
                    ElseIf t IsNot Nothing Then
                        v = Convert.ChangeType(pe.InnerText, t, Globalization.CultureInfo.InvariantCulture)
                    Else
                        v = pe.InnerText
                    End If
                    PropertyValue(name) = v
                Else
                    PropertyValue(name) = Nothing
                End If
            Next
            ' The flag is restored last, after the PropertyValue writes above. It is compared with
            ' "True", the text Boolean.ToString writes.
            mModified = (el.GetAttribute("Modified") = "True")
        End Sub
    End Class

    ''' <summary>An entry of a collection: key, entry number, deleted flag.</summary>
    <Serializable()> _
    Public Class clsPSCollectionItem
        Inherits clsPSObject
        ''' <summary>
        ''' Every entry starts with these three properties, so the typed wrappers below always find
        ''' their names.
        ''' </summary>
        Public Sub New()
            AddProp("Key", "")
            AddProp("EntryNo", 0)
            AddProp("Deleted", False)
        End Sub
        Public Property Key() As String
            Get
                Return CStr(PropertyValue("Key"))
            End Get
            Set(ByVal value As String)
                PropertyValue("Key") = value
            End Set
        End Property
        Public Property EntryNo() As Integer
            Get
                Return CInt(PropertyValue("EntryNo"))
            End Get
            Set(ByVal value As Integer)
                PropertyValue("EntryNo") = value
            End Set
        End Property
        Public Property Deleted() As Boolean
            Get
                Return CBool(PropertyValue("Deleted"))
            End Get
            Set(ByVal value As Boolean)
                PropertyValue("Deleted") = value
            End Set
        End Property
    End Class

    ''' <summary>A keyed list of entries; Add gives an entry without a key a unique one.</summary>
    <Serializable()> _
    Public MustInherit Class clsPSObjectCollection
        Inherits clsPSObject
        Implements IEnumerable

        ''' <summary>
        ''' Items are stored as Object, so items other than entries can be added; the key,
        ''' entry-number and deleted lookups skip them.
        ''' </summary>
        Protected List As New ArrayList
        ''' <summary>
        ''' The counter for generated keys starts at 0, and Clear never resets it.
        ''' </summary>
        Private mNextKey As Integer

        ''' <summary>
        ''' Each subclass returns an empty item of its own type; ReadXml uses it to rebuild the
        ''' items.
        ''' </summary>
        Public MustOverride Function NewItem() As Object

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>By position, by key, or the entry itself; Nothing when not found.</summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As Object
            Get
                ' Lookups are tried in order. An entry reference is checked with List.Contains. A
                ' string is matched as a key, case-insensitively, and the first match wins.
                ' Anything else is converted to an Integer position, and a position out of range
                ' gives Nothing. A numeric string such as "3" is therefore treated as a key, not
                ' as a position.
                If index Is Nothing Then Return Nothing
                If TypeOf index Is clsPSCollectionItem Then Return If(List.Contains(index), index, Nothing)
                If TypeOf index Is String Then
                    For Each c As Object In List
                        Dim it As clsPSCollectionItem = TryCast(c, clsPSCollectionItem)
                        If it IsNot Nothing AndAlso String.Equals(it.Key, CStr(index), StringComparison.OrdinalIgnoreCase) Then Return it
                    Next
                    Return Nothing
                End If
                Dim i As Integer = CInt(index)
                If i < 0 OrElse i >= List.Count Then Return Nothing
                Return List(i)
            End Get
        End Property

        Public Overridable Sub Add(ByVal item As Object)
            Dim it As clsPSCollectionItem = TryCast(item, clsPSCollectionItem)
            ' Only entries with an empty key get a generated one. The item is appended, and the
            ' collection, not the entry, is marked modified.
            If it IsNot Nothing AndAlso String.IsNullOrEmpty(it.Key) Then it.Key = NewKey()
            List.Add(item)
            Modified = True
        End Sub

        ''' <summary>
        ''' Counts up until a key of the form number plus "K" is unused. For example, with "1K" and
        ''' "2K" present and the counter at 0, it tries "1K" and "2K", then returns "3K".
        ''' </summary>
        Private Function NewKey() As String
            Do
                mNextKey += 1
            Loop While Item(mNextKey & "K") IsNot Nothing
            Return mNextKey & "K"
        End Function

        Public Sub Remove(ByVal item As Object)
            ' A key is looked up by the collection's own Item, whatever type the caller passes.
            If Not TypeOf item Is clsPSCollectionItem Then item = CObj(Me).Item(item)
            If item IsNot Nothing AndAlso List.Contains(item) Then List.Remove(item)
        End Sub

        Public Sub Clear()
            ' Neither Clear nor Remove sets Modified, unlike Add.
            List.Clear()
        End Sub

        ''' <summary>The entry with that EntryNo among those not deleted.</summary>
        Public Function ItemByEntry(ByVal entryNo As Integer) As Object
            ' Deleted entries are skipped, and the first live entry with that number wins.
            For Each c As Object In List
                Dim it As clsPSCollectionItem = TryCast(c, clsPSCollectionItem)
                If it IsNot Nothing AndAlso Not it.Deleted AndAlso it.EntryNo = entryNo Then Return it
            Next
            Return Nothing
        End Function

        ''' <summary>Number of entries not deleted.</summary>
        Public Function EntryCount() As Integer
            Dim n As Integer
            For Each c As Object In List
                Dim it As clsPSCollectionItem = TryCast(c, clsPSCollectionItem)
                ' Items that are not entries count as live.
                If it Is Nothing OrElse Not it.Deleted Then n += 1
            Next
            Return n
        End Function

        ''' <summary>Marks the entry deleted and numbers the entries after it down by one.</summary>
        Public Sub DeletedEntry(ByVal entryNo As Integer)
            ' For example, with live entries numbered 1, 2 and 3, DeletedEntry(2) marks the second
            ' one deleted and renumbers the third to 2, so the live numbers run from 1 without
            ' gaps. The deleted entry stays in List with its old number.
            Dim found As clsPSCollectionItem = DirectCast(ItemByEntry(entryNo), clsPSCollectionItem)
            If found Is Nothing Then Return
            found.Deleted = True
            found.Modified = True
            For Each c As Object In List
                Dim it As clsPSCollectionItem = TryCast(c, clsPSCollectionItem)
                If it IsNot Nothing AndAlso Not it.Deleted AndAlso it.EntryNo > entryNo Then
                    it.EntryNo -= 1
                    it.Modified = True
                End If
            Next
        End Sub

        Public Overrides Property WholeModified() As Boolean
            Get
                ' True when the collection or any record item is modified, recursing through
                ' nested collections. The setter pushes the value down to every record item, so
                ' setting False clears the whole tree.
                If Modified Then Return True
                For Each c As Object In List
                    If TypeOf c Is clsPSObject AndAlso DirectCast(c, clsPSObject).WholeModified Then Return True
                Next
                Return False
            End Get
            Set(ByVal value As Boolean)
                Modified = value
                For Each c As Object In List
                    If TypeOf c Is clsPSObject Then DirectCast(c, clsPSObject).WholeModified = value
                Next
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function

        Friend Overrides Function WriteXml(ByVal doc As XmlDocument, ByVal name As String) As XmlElement
            Dim el As XmlElement = MyBase.WriteXml(doc, name)
            For Each c As Object In List
                ' Items are written as Item elements after the collection's own Prop elements.
                ' Items that are not records are not written.
                If TypeOf c Is clsPSObject Then el.AppendChild(DirectCast(c, clsPSObject).WriteXml(doc, "Item"))
            Next
            Return el
        End Function

        Friend Overrides Sub ReadXml(ByVal el As XmlElement)
            MyBase.ReadXml(el)
            ' Existing items are discarded and rebuilt through NewItem, unlike nested record
            ' properties, which are filled in place. Keys come back from the XML; mNextKey is not
            ' advanced, but NewKey skips keys that already exist.
            List.Clear()
            For Each ie As XmlElement In el.SelectNodes("Item")
                Dim o As clsPSObject = DirectCast(NewItem(), clsPSObject)
                o.ReadXml(ie)
                List.Add(o)
            Next
        End Sub
    End Class

    ''' <summary>A command of a save tree; its children run after it, in groups.</summary>
    Public Class clsSqlCommand
        Public Command As New SqlCommand
        ''' <summary>
        ''' RecNoParamName names this command's parameter whose value RunTree passes to the
        ''' children. ParentRecNoParamName names the parameter that RunTree fills from the parent.
        ''' RunCommand False keeps the node in the tree without running it.
        ''' </summary>
        Public RecNoParamName As String = ""
        Public ParentRecNoParamName As String = ""
        Public RunCommand As Boolean = True
        Public Key As String = ""
        Public ReadOnly ChildCommandsCollection As New clsSqlCommandsCollection

        Public Function AddParam(ByVal name As String, ByVal type As DbType, ByVal value As Object, Optional ByVal direction As ParameterDirection = ParameterDirection.Input, Optional ByVal precision As Integer = 0, Optional ByVal scale As Integer = 0, Optional ByVal size As Integer = 0) As SqlParameter
            ' Nothing becomes DBNull. Zero precision, scale and size leave the parameter's own
            ' defaults. A string parameter that is not input-only and has no size gets 4000,
            ' because SqlClient rejects output string parameters with a size of 0.
            Dim p As New SqlParameter(name, If(value, DBNull.Value))
            p.DbType = type
            p.Direction = direction
            If precision > 0 Then p.Precision = CByte(precision)
            If scale > 0 Then p.Scale = CByte(scale)
            If size > 0 Then p.Size = size
            If type = DbType.String AndAlso direction <> ParameterDirection.Input AndAlso size = 0 Then p.Size = 4000
            Command.Parameters.Add(p)
            Return p
        End Function
    End Class

    ''' <summary>A list whose items are also found by their key.</summary>
    Public MustInherit Class clsKeyedList(Of T As Class)
        Implements IEnumerable
        Private ReadOnly mList As New List(Of T)
        Protected MustOverride Function KeyOf(ByVal item As T) As String
        Public Sub Add(ByVal item As T)
            mList.Add(item)
        End Sub
        ''' <summary>
        ''' A linear search with the = operator; the first match wins, and no match gives Nothing.
        ''' Add accepts duplicate keys.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal key As String) As T
            Get
                For Each c As T In mList
                    If KeyOf(c) = key Then Return c
                Next
                Return Nothing
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>A group of commands, found by key.</summary>
    Public Class clsSqlCommands
        Inherits clsKeyedList(Of clsSqlCommand)
        ''' <summary>
        ''' The key by which clsSqlCommandsCollection finds this group.
        ''' </summary>
        Public Key As String = ""
        Protected Overrides Function KeyOf(ByVal item As clsSqlCommand) As String
            Return item.Key
        End Function
    End Class

    Public Class clsSqlCommandsCollection
        Inherits clsKeyedList(Of clsSqlCommands)
        Protected Overrides Function KeyOf(ByVal item As clsSqlCommands) As String
            Return item.Key
        End Function
    End Class

    ''' <summary>Placeholder namespace of the maker's report helpers (imported by the list forms).</summary>
    Public Class clsPSReportClass
    End Class
End Namespace
