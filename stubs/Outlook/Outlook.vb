' Stand-in for Outlook, a host program that can't be had here. CreateObject("Outlook.Application")
' gives OutlookApplication. Its calendar, contacts and tasks are plain text files, one per folder
' (Calendar.txt, Contacts.txt, Tasks.txt), in the folder that the registry value OutlookStore under
' Software\BRINOMEX\AS100 names (by default the folder Outlook beside the program). An item is a
' block of "Name: value" lines; blocks are parted by an empty line. Save writes the item back.
' Only the members that the program calls.
Imports Microsoft.Win32

Namespace Global.Outlook

    Public Enum OlUserPropertyType
        olText = 1
        olYesNo = 6
    End Enum

    <Runtime.InteropServices.ProgId("Outlook.Application")>
    Public Class OutlookApplication
        ''' <summary>
        ''' The type argument is ignored and each call builds a new NameSpace, whereas Outlook
        ''' itself accepts only "MAPI" here.
        ''' </summary>
        Public Function GetNamespace(ByVal type As String) As [NameSpace]
            Return New [NameSpace]
        End Function
    End Class

    ''' <summary>The store: the folder of item files.</summary>
    Public Class [NameSpace]
        Public ReadOnly Property StorePath() As String
            Get
                Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\BRINOMEX\AS100")
                Dim path As String = If(key Is Nothing, "", CStr(key.GetValue("OutlookStore", "")))
                If key IsNot Nothing Then key.Close()
                If path = "" Then path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outlook")
                Return path
            End Get
        End Property

        Public Function GetFolderFromID(ByVal entryID As String) As MAPIFolder
            Dim file As String = IO.Path.Combine(StorePath, entryID & ".txt")
            ' A missing folder throws ArgumentException in this stub, where Outlook raises a COM
            ' error instead.
            If Not IO.File.Exists(file) Then Throw New ArgumentException("The folder " & entryID & " could not be found.")
            Return New MAPIFolder(file)
        End Function

        Public Function GetItemFromID(ByVal entryID As String) As Object
            For Each file As String In IO.Directory.GetFiles(StorePath, "*.txt")
                For Each item As OutlookItem In New MAPIFolder(file).Items
                    If item.EntryID = entryID Then Return item
                Next
            Next
            Throw New ArgumentException("The item " & entryID & " could not be found.")
        End Function

        ''' <summary>Lets the user choose a folder; Nothing when cancelled.</summary>
        Public Function PickFolder() As MAPIFolder
            Using f As New Form, list As New ListBox, ok As New Button
                f.Text = "Select Folder"
                f.ClientSize = New Drawing.Size(240, 200)
                list.SetBounds(8, 8, 224, 150)
                ok.SetBounds(156, 166, 76, 26)
                ok.Text = "OK"
                ok.DialogResult = DialogResult.OK
                f.AcceptButton = ok
                f.Controls.AddRange(New Control() {list, ok})
                If IO.Directory.Exists(StorePath) Then
                    Dim files As String() = IO.Directory.GetFiles(StorePath, "*.txt")
                    Array.Sort(files)
                    For Each file As String In files
                        list.Items.Add(IO.Path.GetFileNameWithoutExtension(file))
                    Next
                End If
                If list.Items.Count > 0 Then list.SelectedIndex = 0
                If f.ShowDialog() <> DialogResult.OK OrElse list.SelectedItem Is Nothing Then Return Nothing
                Return GetFolderFromID(CStr(list.SelectedItem))
            End Using
        End Function
    End Class

    Public Class MAPIFolder
        Private ReadOnly file As String
        Public Sub New(ByVal file As String)
            Me.file = file
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(file)
            End Get
        End Property
        Public ReadOnly Property EntryID() As String
            Get
                ' The folder's EntryID is simply its file name, not an opaque store identifier as
                ' Outlook gives.
                Return Name
            End Get
        End Property
        ''' <summary>The items of the folder as the file holds them now.</summary>
        Public ReadOnly Property Items() As List(Of OutlookItem)
            Get
                Dim list As New List(Of OutlookItem)
                Dim block As New List(Of String)
                For Each line As String In IO.File.ReadAllLines(file).Concat(New String() {""})
                    If line.Trim() = "" Then
                        If block.Count > 0 Then list.Add(OutlookItem.Parse(file, Name, block))
                        block = New List(Of String)
                    Else
                        block.Add(line)
                    End If
                Next
                Return list
            End Get
        End Property
    End Class

    Public Class UserProperty
        Private ReadOnly item As OutlookItem
        Private ReadOnly name As String
        Public Sub New(ByVal item As OutlookItem, ByVal name As String)
            Me.item = item
            Me.name = name
        End Sub
        Public Property Value() As Object
            Get
                Dim v As String = item.Field(name)
                ' Any field holding "Yes" or "No" comes back as a Boolean, even one added as
                ' olText, while Outlook returns the type the property was defined with.
                If v = "Yes" OrElse v = "No" Then Return v = "Yes"
                Return v
            End Get
            Set(ByVal value As Object)
                item.Field(name) = If(TypeOf value Is Boolean, If(CBool(value), "Yes", "No"), Convert.ToString(value))
            End Set
        End Property
    End Class

    Public Class UserProperties
        Private ReadOnly owner As OutlookItem
        Public Sub New(ByVal owner As OutlookItem)
            Me.owner = owner
        End Sub
        Public Function Add(ByVal name As String, ByVal type As OlUserPropertyType) As UserProperty
            If Not owner.Fields.ContainsKey(name) Then owner.Field(name) = If(type = OlUserPropertyType.olYesNo, "No", "")
            Return New UserProperty(owner, name)
        End Function
        Public Function Item(ByVal name As String) As UserProperty
            Return If(owner.Fields.ContainsKey(name), New UserProperty(owner, name), Nothing)
        End Function
    End Class

    ''' <summary>An item of a folder file: its fields by name, in the file's order.</summary>
    Public Class OutlookItem
        Public ReadOnly Fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly order As New List(Of String)
        Private file As String
        Private folderName As String
        Private index As Integer

        Public Shared Function Parse(ByVal file As String, ByVal folderName As String, ByVal lines As List(Of String)) As OutlookItem
            Dim item As OutlookItem
            Select Case folderName.ToUpperInvariant()
                Case "CONTACTS" : item = New ContactItem
                Case "TASKS" : item = New TaskItem
                Case Else : item = New AppointmentItem
            End Select
            item.file = file
            item.folderName = folderName
            For Each line As String In lines
                Dim i As Integer = line.IndexOf(":"c)
                If i > 0 Then item.Field(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
            Next
            Return item
        End Function

        Public Property Field(ByVal name As String) As String
            Get
                Dim v As String = Nothing
                Return If(Fields.TryGetValue(name, v), v, "")
            End Get
            Set(ByVal value As String)
                If Not Fields.ContainsKey(name) Then order.Add(name)
                ' Line breaks become spaces so that each value stays on one line of its block, so
                ' a multi-line Body loses its breaks here, unlike in Outlook.
                Fields(name) = If(value, "").Replace(vbCr, " ").Replace(vbLf, " ")
            End Set
        End Property

        Protected Function DateField(ByVal name As String) As Date
            Dim d As Date
            If Date.TryParse(Field(name), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return New Date(4501, 1, 1)
        End Function

        Public ReadOnly Property EntryID() As String
            Get
                Return Field("EntryID")
            End Get
        End Property
        Public ReadOnly Property Body() As String
            Get
                Return Field("Body")
            End Get
        End Property
        Public ReadOnly Property UserProperties() As UserProperties
            Get
                Return New UserProperties(Me)
            End Get
        End Property

        Private Function Block() As String
            Dim sb As New Text.StringBuilder
            For Each name As String In order
                sb.AppendLine(name & ": " & Fields(name))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Writes the item back over its block in the folder file.</summary>
        Public Sub Save()
            Dim folder As New MAPIFolder(file)
            Dim sb As New Text.StringBuilder
            For Each other As OutlookItem In folder.Items
                sb.AppendLine(If(other.EntryID = EntryID, Block(), other.Block()))
            Next
            IO.File.WriteAllText(file, sb.ToString())
        End Sub
    End Class

    Public Class AppointmentItem
        Inherits OutlookItem
        Public ReadOnly Property Subject() As String
            Get
                Return Field("Subject")
            End Get
        End Property
        Public ReadOnly Property Location() As String
            Get
                Return Field("Location")
            End Get
        End Property
        Public ReadOnly Property Start() As Date
            Get
                Return DateField("Start")
            End Get
        End Property
        Public ReadOnly Property [End]() As Date
            Get
                Return DateField("End")
            End Get
        End Property
        Public ReadOnly Property AllDayEvent() As Boolean
            Get
                Return Field("AllDayEvent") = "Yes"
            End Get
        End Property
    End Class

    Public Class ContactItem
        Inherits OutlookItem
        Public ReadOnly Property FullName() As String
            Get
                Return Field("FullName")
            End Get
        End Property
        Public ReadOnly Property CompanyName() As String
            Get
                Return Field("CompanyName")
            End Get
        End Property
        Public ReadOnly Property Email1Address() As String
            Get
                Return Field("Email1Address")
            End Get
        End Property
        Public ReadOnly Property BusinessTelephoneNumber() As String
            Get
                Return Field("BusinessTelephoneNumber")
            End Get
        End Property
    End Class

    Public Class TaskItem
        Inherits OutlookItem
        Public ReadOnly Property Subject() As String
            Get
                Return Field("Subject")
            End Get
        End Property
        Public ReadOnly Property Status() As String
            Get
                Return Field("Status")
            End Get
        End Property
        Public ReadOnly Property Priority() As String
            Get
                Return Field("Priority")
            End Get
        End Property
        Public ReadOnly Property PercentComplete() As Integer
            Get
                Return CInt(Val(Field("% Complete")))
            End Get
        End Property
        Public ReadOnly Property DueDate() As Date
            Get
                Return DateField("DueDate")
            End Get
        End Property
    End Class
End Namespace
