' Stand-in for Microsoft.Office.Interop.Outlook: a plain in-memory Outlook store with the members
' the add-in calls. The store is read from an XML file given to Application; Save and Delete write
' the whole store back to that file, so a run's input is prepared there and its result read there.
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderTasks = 13
    End Enum

    Public Enum OlSensitivity
        olNormal = 0
        olPrivate = 2
    End Enum

    Public Enum OlObjectClass
        olAppointment = 26
        olContact = 40
        olMail = 43
        olTask = 48
    End Enum

    Public Enum OlMailRecipientType
        olTo = 1
        olCC = 2
        olBCC = 3
    End Enum

    Public Enum OlTaskStatus
        olTaskNotStarted = 0
        olTaskInProgress = 1
        olTaskComplete = 2
        olTaskWaiting = 3
        olTaskDeferred = 4
    End Enum

    Public Enum OlImportance
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum

    Public Class Application
        Friend ReadOnly StoreFile As String
        Friend ReadOnly Folders As New List(Of MAPIFolder)
        Private ReadOnly _explorer As New Explorer

        ''' <summary>
        ''' Outlook's Application is created with no arguments; here the store file must be given,
        ''' and it is read once so that all folders and items live in memory from then on.
        ''' </summary>
        Public Sub New(ByVal storeFile As String)
            Me.StoreFile = storeFile
            Dim doc As New XmlDocument
            doc.Load(storeFile)
            For Each node As XmlElement In doc.DocumentElement.SelectNodes("Folder")
                Folders.Add(New MAPIFolder(Me, node))
            Next
        End Sub

        ''' <summary>
        ''' The Type argument is ignored here; Outlook itself accepts only "MAPI".
        ''' </summary>
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return New [NameSpace](Me)
        End Function

        Public ReadOnly Property Explorers As New Explorers

        Public Function ActiveExplorer() As Explorer
            Return _explorer
        End Function

        Friend Sub SaveStore()
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("Store")
            doc.AppendChild(root)
            For Each folder As MAPIFolder In Folders
                Dim node As XmlElement = doc.CreateElement("Folder")
                node.SetAttribute("EntryID", folder.EntryID)
                node.SetAttribute("Name", folder.Name)
                If folder.DefaultType <> "" Then node.SetAttribute("Default", folder.DefaultType)
                For Each item As OutlookItem In folder.Items
                    Dim itemNode As XmlElement = doc.CreateElement(item.GetType().Name)
                    itemNode.SetAttribute("EntryID", item.EntryID)
                    item.Write(itemNode)
                    node.AppendChild(itemNode)
                Next
                root.AppendChild(node)
            Next
            doc.Save(StoreFile)
        End Sub
    End Class

    Public Class [NameSpace]
        Private ReadOnly _app As Application

        Friend Sub New(ByVal app As Application)
            _app = app
        End Sub

        ''' <summary>
        ''' A default folder is found here only when a store folder's Default attribute holds the
        ''' enum member's name, such as olFolderContacts, and otherwise this throws; Outlook finds
        ''' these folders in the default store.
        ''' </summary>
        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Return FindFolder(Function(f) f.DefaultType = FolderType.ToString())
        End Function

        Public Function GetFolderFromID(ByVal EntryIDFolder As String) As MAPIFolder
            Return FindFolder(Function(f) f.EntryID = EntryIDFolder)
        End Function

        Public Function GetItemFromID(ByVal EntryIDItem As String) As Object
            For Each folder As MAPIFolder In _app.Folders
                For Each item As OutlookItem In folder.Items
                    If item.EntryID = EntryIDItem Then Return item
                Next
            Next
            Throw New System.Runtime.InteropServices.COMException("The item could not be found: " & EntryIDItem)
        End Function

        ' Outlook's folder picker, as a plain list of the store's folders.
        Public Function PickFolder() As MAPIFolder
            Using form As New Form, list As New ListBox, ok As New Button
                form.Text = "Select Folder"
                form.StartPosition = FormStartPosition.CenterScreen
                list.Dock = DockStyle.Fill
                For Each folder As MAPIFolder In _app.Folders
                    list.Items.Add(folder.FolderPath)
                Next
                ok.Text = "OK"
                ok.Dock = DockStyle.Bottom
                ok.DialogResult = DialogResult.OK
                form.Controls.Add(list)
                form.Controls.Add(ok)
                form.AcceptButton = ok
                If form.ShowDialog() = DialogResult.OK AndAlso list.SelectedIndex >= 0 Then
                    Return _app.Folders(list.SelectedIndex)
                End If
            End Using
            Return Nothing
        End Function

        Private Function FindFolder(ByVal match As Predicate(Of MAPIFolder)) As MAPIFolder
            Dim folder As MAPIFolder = _app.Folders.Find(match)
            If folder Is Nothing Then Throw New System.Runtime.InteropServices.COMException("The folder could not be found.")
            Return folder
        End Function
    End Class

    Public Class MAPIFolder
        Friend ReadOnly App As Application
        Friend ReadOnly DefaultType As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property EntryID As String
        Public ReadOnly Property Items As Items

        Friend Sub New(ByVal app As Application, ByVal node As XmlElement)
            Me.App = app
            Name = node.GetAttribute("Name")
            EntryID = node.GetAttribute("EntryID")
            DefaultType = node.GetAttribute("Default")
            Items = New Items(Me)
            For Each itemNode As XmlElement In node.SelectNodes("*")
                Dim item As OutlookItem = Items.Create(itemNode.Name)
                item.EntryIDValue = itemNode.GetAttribute("EntryID")
                item.Read(itemNode)
                Items.List.Add(item)
            Next
        End Sub

        Public ReadOnly Property FolderPath As String
            Get
                ' Each folder sits directly under one fixed root and has no subfolders, while
                ' Outlook's FolderPath names the store and every parent folder.
                Return "\\Personal Folders\" & Name
            End Get
        End Property
    End Class

    ' Outlook's collections count from 1.
    Public Class OutlookCollection(Of T)
        Implements IEnumerable

        Friend ReadOnly List As New List(Of T)

        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                Return List(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Enumeration runs over a copy of the list, so saving or deleting items inside a For
            ' Each loop does not disturb it; deleting from Outlook's live Items during such a loop
            ' skips items.
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Items
        Inherits OutlookCollection(Of OutlookItem)

        Private ReadOnly _folder As MAPIFolder

        Friend Sub New(ByVal folder As MAPIFolder)
            _folder = folder
        End Sub

        ' A new item belongs to the folder once it is saved.
        Public Function Add(ByVal Type As Object) As Object
            Select Case CStr(Type)
                Case "IPM.Task" : Return Create("TaskItem")
                Case "IPM.Appointment" : Return Create("AppointmentItem")
                Case "IPM.Contact" : Return Create("ContactItem")
                Case Else : Return Create("MailItem")
            End Select
        End Function

        Friend Function Create(ByVal typeName As String) As OutlookItem
            Dim item As OutlookItem = CType(Activator.CreateInstance(System.Type.GetType(GetType(Items).Namespace & "." & typeName, True)), OutlookItem)
            item.Folder = _folder
            Return item
        End Function
    End Class

    ' Every settable property of an item is kept in the store file as an element of its own name.
    Public MustInherit Class OutlookItem
        Friend Folder As MAPIFolder
        Friend EntryIDValue As String = ""

        Public ReadOnly Property EntryID As String
            Get
                Return EntryIDValue
            End Get
        End Property

        Public ReadOnly Property Parent As MAPIFolder
            Get
                Return Folder
            End Get
        End Property

        Public MustOverride ReadOnly Property [Class] As OlObjectClass

        Public Sub Save()
            If EntryIDValue = "" Then
                EntryIDValue = Guid.NewGuid().ToString("N").ToUpper()
                Folder.Items.List.Add(Me)
            End If
            Folder.App.SaveStore()
        End Sub

        Public Sub Delete()
            ' The item is removed from the store outright; Outlook's Delete moves an item from
            ' most folders to Deleted Items.
            Folder.Items.List.Remove(Me)
            Folder.App.SaveStore()
        End Sub

        Friend Overridable Sub Write(ByVal node As XmlElement)
            For Each prop As PropertyInfo In Me.GetType().GetProperties()
                Dim value As Object = prop.GetValue(Me, Nothing)
                If prop.CanWrite AndAlso value IsNot Nothing Then
                    Dim child As XmlElement = node.OwnerDocument.CreateElement(prop.Name)
                    If TypeOf value Is Date Then
                        child.InnerText = CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    Else
                        child.InnerText = value.ToString()
                    End If
                    node.AppendChild(child)
                End If
            Next
        End Sub

        Friend Overridable Sub Read(ByVal node As XmlElement)
            For Each child As XmlElement In node.SelectNodes("*")
                Dim prop As PropertyInfo = Me.GetType().GetProperty(child.Name)
                If prop IsNot Nothing AndAlso prop.CanWrite Then
                    If prop.PropertyType Is GetType(Date) Then
                        prop.SetValue(Me, Date.Parse(child.InnerText, CultureInfo.InvariantCulture), Nothing)
                    ElseIf prop.PropertyType.IsEnum Then
                        prop.SetValue(Me, [Enum].Parse(prop.PropertyType, child.InnerText), Nothing)
                    Else
                        prop.SetValue(Me, child.InnerText, Nothing)
                    End If
                End If
            Next
        End Sub
    End Class

    Public Class TaskItem
        Inherits OutlookItem
        Public Property Subject As String
        Public Property StartDate As Date = #1/1/4501#
        Public Property DueDate As Date = #1/1/4501#
        Public Property Status As OlTaskStatus
        Public Property Importance As OlImportance = OlImportance.olImportanceNormal
        Public Property Body As String
        Public Property Categories As String
        Public Property Sensitivity As OlSensitivity

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olTask
            End Get
        End Property
    End Class

    Public Class AppointmentItem
        Inherits OutlookItem
        Public Property Subject As String
        Public Property Start As Date
        Public Property [End] As Date
        Public Property Location As String
        Public Property Body As String
        Public Property Categories As String
        Public Property Sensitivity As OlSensitivity

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olAppointment
            End Get
        End Property
    End Class

    Public Class ContactItem
        Inherits OutlookItem
        Public Property Title As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property Birthday As Date = #1/1/4501#
        Public Property Email1Address As String
        Public Property JobTitle As String
        Public Property Department As String
        Public Property CompanyName As String
        Public Property BusinessTelephoneNumber As String
        Public Property HomeTelephoneNumber As String
        Public Property OtherTelephoneNumber As String
        Public Property BusinessFaxNumber As String
        Public Property MobileTelephoneNumber As String
        Public Property AssistantName As String
        Public Property AssistantTelephoneNumber As String
        Public Property ManagerName As String
        Public Property BusinessAddressStreet As String
        Public Property BusinessAddressCity As String
        Public Property BusinessAddressState As String
        Public Property BusinessAddressPostalCode As String
        Public Property BusinessAddressCountry As String
        Public Property OtherAddressStreet As String
        Public Property OtherAddressCity As String
        Public Property OtherAddressState As String
        Public Property OtherAddressPostalCode As String
        Public Property OtherAddressCountry As String
        Public Property Body As String
        Public Property Categories As String
        Public Property Sensitivity As OlSensitivity

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olContact
            End Get
        End Property
    End Class

    Public Class MailItem
        Inherits OutlookItem
        Public Property Subject As String
        Public Property Body As String
        Public Property HTMLBody As String
        Public Property SenderEmailAddress As String
        Public Property SentOnBehalfOfName As String
        Public Property ReceivedByName As String
        Public Property SentOn As Date
        Public Property ReceivedTime As Date
        Public ReadOnly Property Recipients As New Recipients
        Public ReadOnly Property Attachments As New Attachments

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olMail
            End Get
        End Property

        Friend Overrides Sub Write(ByVal node As XmlElement)
            MyBase.Write(node)
            For Each recipient As Recipient In Recipients
                Dim child As XmlElement = node.OwnerDocument.CreateElement("Recipient")
                child.SetAttribute("Type", recipient.Type.ToString())
                child.InnerText = recipient.Address
                node.AppendChild(child)
            Next
            For Each attachment As Attachment In Attachments
                Dim child As XmlElement = node.OwnerDocument.CreateElement("Attachment")
                child.SetAttribute("FileName", attachment.FileName)
                child.SetAttribute("ContentId", attachment.ContentId)
                child.InnerText = Convert.ToBase64String(attachment.Data)
                node.AppendChild(child)
            Next
        End Sub

        Friend Overrides Sub Read(ByVal node As XmlElement)
            MyBase.Read(node)
            For Each child As XmlElement In node.SelectNodes("Recipient")
                Recipients.List.Add(New Recipient With {.Address = child.InnerText, .Type = CType([Enum].Parse(GetType(OlMailRecipientType), child.GetAttribute("Type")), OlMailRecipientType)})
            Next
            For Each child As XmlElement In node.SelectNodes("Attachment")
                Attachments.List.Add(New Attachment With {.FileName = child.GetAttribute("FileName"), .ContentId = child.GetAttribute("ContentId"), .Data = Convert.FromBase64String(child.InnerText)})
            Next
        End Sub
    End Class

    Public Class Recipients
        Inherits OutlookCollection(Of Recipient)
    End Class

    Public Class Recipient
        Public Property Address As String
        Public Property Type As OlMailRecipientType
    End Class

    Public Class Attachments
        Inherits OutlookCollection(Of Attachment)
    End Class

    Public Class Attachment
        Public Property FileName As String
        Friend ContentId As String = ""
        Friend Data As Byte()

        Public Sub SaveAsFile(ByVal Path As String)
            IO.File.WriteAllBytes(Path, Data)
        End Sub

        Public ReadOnly Property PropertyAccessor As PropertyAccessor
            Get
                Return New PropertyAccessor(Me)
            End Get
        End Property
    End Class

    ' Answers the two MAPI properties of an attachment: its content id and its data.
    Public Class PropertyAccessor
        Private ReadOnly _attachment As Attachment

        Friend Sub New(ByVal attachment As Attachment)
            _attachment = attachment
        End Sub

        Public Function GetProperty(ByVal SchemaName As String) As Object
            ' Only schema names ending in these two tags are answered and any other property
            ' throws, where Outlook reads whatever MAPI property the attachment holds.
            If SchemaName.EndsWith("0x3712001E") Then Return _attachment.ContentId
            If SchemaName.EndsWith("0x37010102") Then Return _attachment.Data
            Throw New System.Runtime.InteropServices.COMException("The property is not supported: " & SchemaName)
        End Function
    End Class

    Public Class Selection
        Inherits List(Of Object)
    End Class

    Public Class Explorer
        Public ReadOnly Property Selection As New Selection
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars
    End Class

    ''' <summary>
    ''' Has no members, unlike Outlook's Explorers, which holds the open explorer windows and raises
    ''' NewExplorer.
    ''' </summary>
    Public Class Explorers
    End Class

    ''' <summary>
    ''' Has no members, unlike Outlook's Inspectors, which holds the open item windows and raises
    ''' NewInspector.
    ''' </summary>
    Public Class Inspectors
    End Class

End Namespace
