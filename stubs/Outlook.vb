' Stand-in for Microsoft Outlook and its interop types: Outlook and its interop package can't be
' had here. The calendar and the contacts are calendar.xml and contacts.xml in the folder that the
' environment variable OUTLOOK_STORE names (the current folder when it is unset); each item is an
' element whose children are named after its properties, dates as 2026-12-16T09:30:00.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Microsoft.Office.Interop.Outlook

    <ProgId("Outlook.Application")>
    Public Class Application
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return New [NameSpace]
        End Function
    End Class

    Public Class [NameSpace]
        ''' <summary>9 is the calendar, 10 the contacts.</summary>
        Public Function GetDefaultFolder(ByVal FolderType As Integer) As MAPIFolder
            Select Case FolderType
                Case 9 : Return New MAPIFolder("calendar.xml", GetType(AppointmentItem))
                Case 10 : Return New MAPIFolder("contacts.xml", GetType(ContactItem))
            End Select
            Throw New COMException("No default folder " & FolderType)
        End Function
    End Class

    Public Class MAPIFolder
        Private ReadOnly fileName As String
        Private ReadOnly itemType As Type

        Friend Sub New(ByVal fileName As String, ByVal itemType As Type)
            Me.fileName = fileName
            Me.itemType = itemType
        End Sub

        ''' <summary>A fresh collection, read from the store each time.</summary>
        Public ReadOnly Property Items As Items
            Get
                Dim folder As String = Environment.GetEnvironmentVariable("OUTLOOK_STORE")
                Return New Items(Path.Combine(If(String.IsNullOrEmpty(folder), ".", folder), fileName), itemType)
            End Get
        End Property
    End Class

    Public Class Items
        Implements IEnumerable

        Friend ReadOnly StoreFile As String
        Friend ReadOnly Store As XDocument
        Private ReadOnly itemType As Type
        Private list As List(Of OutlookItem)

        ''' <summary>Kept only: the store holds single items, no recurring series.</summary>
        Public Property IncludeRecurrences As Boolean

        Friend Sub New(ByVal storeFile As String, ByVal itemType As Type)
            Me.StoreFile = storeFile
            Me.itemType = itemType
            Store = If(File.Exists(storeFile), XDocument.Load(storeFile), New XDocument(New XElement("items")))
            list = New List(Of OutlookItem)
            For Each element As XElement In Store.Root.Elements()
                Dim item As OutlookItem = NewItem()
                item.Read(element)
                list.Add(item)
            Next
        End Sub

        Private Sub New(ByVal source As Items, ByVal list As List(Of OutlookItem))
            StoreFile = source.StoreFile
            Store = source.Store
            itemType = source.itemType
            IncludeRecurrences = source.IncludeRecurrences
            Me.list = list
        End Sub

        Private Function NewItem() As OutlookItem
            Dim item As OutlookItem = CType(Activator.CreateInstance(itemType), OutlookItem)
            item.Owner = Me
            Return item
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        ''' <summary>1-based, as in Outlook.</summary>
        Public Function Item(ByVal Index As Integer) As Object
            Return list(Index - 1)
        End Function

        ''' <summary>A new item that joins the folder when it is saved.</summary>
        Public Function Add() As Object
            Return NewItem()
        End Function

        ''' <summary>Orders by the property named in brackets, as "[Start]".</summary>
        Public Sub Sort(ByVal [Property] As String)
            Dim info = itemType.GetProperty([Property].Trim("["c, "]"c))
            If info Is Nothing Then Throw New COMException("Unknown property " & [Property])
            list = list.OrderBy(Function(i) info.GetValue(i)).ToList()
        End Sub

        ''' <summary>
        ''' Keeps the items that meet every clause of a filter such as
        ''' [Start] >= "12/16/2026 00:00 AM" AND [End] > "12/16/2026 00:00 AM". Values are read in
        ''' the current culture; a filter that can't be read throws.
        ''' </summary>
        Public Function Restrict(ByVal Filter As String) As Items
            Dim kept As List(Of OutlookItem) = list
            For Each clause As String In Regex.Split(Filter, "\s+AND\s+", RegexOptions.IgnoreCase)
                Dim m As Match = Regex.Match(clause, "^\s*\[(\w+)\]\s*(>=|>)\s*""([^""]*)""\s*$")
                Dim info = If(m.Success, itemType.GetProperty(m.Groups(1).Value), Nothing)
                If info Is Nothing Then Throw New COMException("Cannot parse condition: " & clause)
                Dim bound As Object = m.Groups(3).Value
                If info.PropertyType Is GetType(Date) Then
                    bound = Date.Parse(m.Groups(3).Value, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault)
                    If CDate(bound).Date = Date.MinValue Then Throw New COMException("No date in condition: " & clause)
                End If
                Dim inclusive As Boolean = m.Groups(2).Value = ">="
                kept = kept.Where(Function(i)
                                      Dim order As Integer = Comparer.Default.Compare(info.GetValue(i), bound)
                                      Return order > 0 OrElse (inclusive AndAlso order = 0)
                                  End Function).ToList()
            Next
            Return New Items(Me, kept)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    ''' <summary>An item of the store: each property is a child element of the same name.</summary>
    Public MustInherit Class OutlookItem
        Friend Owner As Items
        Friend Element As XElement

        Friend Sub Read(ByVal element As XElement)
            Me.Element = element
            For Each info In [GetType]().GetProperties()
                Dim child As XElement = element.Element(info.Name)
                If info.CanWrite AndAlso child IsNot Nothing Then
                    info.SetValue(Me, Convert.ChangeType(child.Value, info.PropertyType, CultureInfo.InvariantCulture))
                End If
            Next
        End Sub

    End Class

    Public Class AppointmentItem
        Inherits OutlookItem

        Public Property Start As Date
        Public Property [End] As Date
        Public Property CreationTime As Date = Now
        Public Property Organizer As String = ""
        Public Property Categories As String = ""
        Public Property Location As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""

        Public ReadOnly Property IsRecurring As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>In minutes.</summary>
        Public ReadOnly Property Duration As Integer
            Get
                Return CInt([End].Subtract(Start).TotalMinutes)
            End Get
        End Property

        ''' <summary>Writes the item back to the store, where a new one joins its folder.</summary>
        Public Sub Save()
            If Element Is Nothing Then
                Element = New XElement("item")
                Owner.Store.Root.Add(Element)
            End If
            For Each info In [GetType]().GetProperties()
                If info.CanWrite Then
                    Dim value As Object = info.GetValue(Me)
                    Element.SetElementValue(info.Name, If(TypeOf value Is Date, CDate(value).ToString("s"), value))
                End If
            Next
            Owner.Store.Save(Owner.StoreFile)
        End Sub

        Public Sub Delete()
            Element.Remove()
            Owner.Store.Save(Owner.StoreFile)
        End Sub
    End Class

    Public Class ContactItem
        Inherits OutlookItem

        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property HomeAddressStreet As String = ""
        Public Property HomeAddressCity As String = ""
        Public Property HomeAddressPostalCode As String = ""
        Public Property HomeAddressState As String = ""
        Public Property HomeAddressCountry As String = ""
        Public Property HomeAddressPostOfficeBox As String = ""
        Public Property HomeFaxNumber As String = ""
        Public Property HomeTelephoneNumber As String = ""
    End Class

End Namespace
