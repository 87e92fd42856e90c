' Stand-in for the Infragistics WinForms controls (the vendor's library can't be had here):
' editors, label, button, progress bar, tab control, calendar combo, appointments and the explorer
' bar, each on the plain WinForms control that does its work. Only the members that the program calls.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Global.Infragistics.Win.Misc
    Public Class UltraLabel
        Inherits Label
        ''' <summary>
        ''' The Appearance and WrapText fields are only stored here and nothing in this stub reads
        ''' them, so colors, fonts and wrapping set on them never reach the label. Infragistics
        ''' draws the label with its Appearance and wraps the text when WrapText is set.
        ''' </summary>
        Public Appearance As New Appearance
        Public BorderStyleOuter As UIElementBorderStyle
        Public WrapText As Boolean = True
        Public Property BackColorInternal() As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property
    End Class

    Public Class UltraButton
        Inherits Button
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinEditors
    Public Class UltraTextEditor
        Inherits EmbeddableTextBox
        Implements ISupportInitialize
        Public Appearance As New Appearance
        Public AlwaysInEditMode As Boolean
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
        Public Shadows Appearance As New Appearance
        Public UseMnemonics As Boolean
        Public Property BackColorInternal() As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property
    End Class

    ''' <summary>A combo box of ValueListItems or strings.</summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize
        Public Appearance As New Appearance
        Public DisplayStyle As EmbeddableElementDisplayStyle
        Public Event AfterCloseUp As EventHandler
        Public Event ValueChanged As EventHandler
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Shadows Property DropDownStyle() As Infragistics.Win.DropDownStyle
            Get
                Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDownList, Infragistics.Win.DropDownStyle.DropDown)
            End Get
            Set(ByVal value As Infragistics.Win.DropDownStyle)
                MyBase.DropDownStyle = If(value = Infragistics.Win.DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
        ''' <summary>The data value of the chosen item, or the text.</summary>
        Public ReadOnly Property Value() As Object
            Get
                Dim item As ValueListItem = TryCast(SelectedItem, ValueListItem)
                If item IsNot Nothing Then Return item.DataValue
                Return Text
            End Get
        End Property
        ''' <summary>Setting the text chooses the item that shows it.</summary>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Dim i As Integer = FindStringExact(value)
                If i >= 0 Then
                    SelectedIndex = i
                ElseIf MyBase.DropDownStyle <> ComboBoxStyle.DropDownList Then
                    MyBase.Text = value
                End If
            End Set
        End Property
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            MyBase.OnDropDownClosed(e)
            RaiseEvent AfterCloseUp(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinProgressBar
    Public Class UltraProgressBar
        Inherits ProgressBar
        Public Appearance As New Appearance
        Public FillAppearance As New Appearance
        Public BorderStyle As UIElementBorderStyle
        ''' <summary>
        ''' PercentFormat is stored but never read, so this bar draws no percentage text, unlike the
        ''' Infragistics progress bar, which shows its value as text.
        ''' </summary>
        Public PercentFormat As String
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinTabControl
    Public Enum ViewStyle
        [Default]
        Office2003
        Office2007
    End Enum
    Public Enum UltraTabControlStyle
        [Default]
        VisualStudio2005
    End Enum

    Public Class UltraTabPageControl
        Inherits TabPage
    End Class

    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    Public Class UltraTab
        Public Key As String
        Public Text As String
        Public TabPage As UltraTabPageControl
        Friend Owner As UltraTabControl
        Public ReadOnly Property Index() As Integer
            Get
                Return Owner.Tabs.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits List(Of UltraTab)
        Private ReadOnly owner As UltraTabControl
        Friend Sub New(ByVal owner As UltraTabControl)
            Me.owner = owner
        End Sub
        ''' <summary>Each tab's page becomes a page of the tab control, in this order.</summary>
        Public Overloads Sub AddRange(ByVal tabs As UltraTab())
            For Each t As UltraTab In tabs
                t.Owner = owner
                Add(t)
                If t.TabPage Is Nothing Then t.TabPage = New UltraTabPageControl
                t.TabPage.Text = t.Text
                owner.TabPages.Add(t.TabPage)
            Next
        End Sub
    End Class

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
    End Class
    Public Class ActiveTabChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>A TabControl whose pages come from its tabs; the shared-controls page isn't shown.</summary>
    Public Class UltraTabControl
        Inherits TabControl
        Implements ISupportInitialize
        Private ReadOnly holder As New Control
        Public ReadOnly Tabs As UltraTabsCollection
        Public Shadows Appearance As New Appearance
        Public ActiveTabAppearance As New Appearance
        Public HotTrackAppearance As New Appearance
        Public TabHeaderAreaAppearance As New Appearance
        Public SharedControlsPage As UltraTabSharedControlsPage
        Public UseHotTracking As DefaultableBoolean
        Public UseOsThemes As DefaultableBoolean
        Public ViewStyle As ViewStyle
        Public Style As UltraTabControlStyle
        Public DrawFilter As IUIElementDrawFilter
        Public BackColorInternal As Color
        Public Event SelectedTabChanged As EventHandler(Of SelectedTabChangedEventArgs)
        Public Event ActiveTabChanged As EventHandler(Of ActiveTabChangedEventArgs)
        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        ''' <summary>The designer adds the pages here; they show once Tabs takes them.</summary>
        Public Shadows ReadOnly Property Controls() As Control.ControlCollection
            Get
                ' Controls returns the hidden holder's collection, so controls the designer adds
                ' stay off screen until AddRange moves a tab's page into TabPages. The real
                ' control shows what is in its Controls collection.
                Return holder.Controls
            End Get
        End Property
        Public ReadOnly Property ActiveTab() As UltraTab
            Get
                Return If(SelectedIndex >= 0 AndAlso SelectedIndex < Tabs.Count, Tabs(SelectedIndex), Nothing)
            End Get
        End Property
        Public Shadows ReadOnly Property SelectedTab() As UltraTab
            Get
                Return ActiveTab
            End Get
        End Property
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ActiveTabChanged(Me, New ActiveTabChangedEventArgs)
            RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs)
        End Sub
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinSchedule
    Public Enum DisplayIntervalUnits
        Minutes
        Hours
        Days
        Weeks
    End Enum

    Public Class Reminder
        Public Enabled As Boolean
        Public DisplayIntervalUnits As DisplayIntervalUnits
    End Class

    Public Class Appointment
        Public Subject As String = ""
        Public Location As String = ""
        Public Description As String = ""
        Public StartDateTime As Date
        Public EndDateTime As Date
        Public AllDayEvent As Boolean
        Public ReadOnly Reminder As New Reminder
        Public BarColor As Color
        Public DataKey As Object
        Public Tag As Object
        Friend Info As UltraCalendarInfo
        Public Sub New()
        End Sub
        Public Sub New(ByVal startDateTime As Date, ByVal endDateTime As Date)
            Me.StartDateTime = startDateTime
            Me.EndDateTime = endDateTime
        End Sub
        Public ReadOnly Property HasReminder() As Boolean
            Get
                Return Reminder.Enabled
            End Get
        End Property
        Public ReadOnly Property CalendarInfo() As UltraCalendarInfo
            Get
                Return Info
            End Get
        End Property
    End Class

    Public Class AppointmentsCollection
        Inherits List(Of Appointment)
        Private ReadOnly owner As UltraCalendarInfo
        Friend Sub New(ByVal owner As UltraCalendarInfo)
            Me.owner = owner
        End Sub
        Public Overloads Sub Add(ByVal appointment As Appointment)
            appointment.Info = owner
            MyBase.Add(appointment)
        End Sub
    End Class

    Public Class UltraCalendarInfo
        Inherits Component
        Public ReadOnly Appointments As AppointmentsCollection
        Public Sub New()
            Appointments = New AppointmentsCollection(Me)
        End Sub
        ''' <summary>The appointments that overlap the range.</summary>
        Public Function GetAppointmentsInRange(ByVal startDate As Date, ByVal endDate As Date) As List(Of Appointment)
            Return Appointments.FindAll(Function(a) a.StartDateTime < endDate AndAlso a.EndDateTime > startDate)
        End Function
    End Class

    ''' <summary>A date picker; Format is the custom date format.</summary>
    Public Class UltraCalendarCombo
        Inherits DateTimePicker
        Implements ISupportInitialize
        Public Appearance As New Appearance
        Public NonAutoSizeHeight As Integer
        Public ReadOnly DateButtons As New List(Of CalendarCombo.DateButton)
        Public Event AfterCloseUp As EventHandler
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Shadows Property Format() As String
            Get
                Return CustomFormat
            End Get
            Set(ByVal value As String)
                MyBase.Format = DateTimePickerFormat.Custom
                CustomFormat = value
            End Set
        End Property
        Protected Overrides Sub OnCloseUp(ByVal e As EventArgs)
            MyBase.OnCloseUp(e)
            RaiseEvent AfterCloseUp(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinSchedule.CalendarCombo
    Public Class DateButton
    End Class
End Namespace

Namespace Global.Infragistics.Win.UltraWinExplorerBar
    Public Enum UltraExplorerBarAction
        None = 0
    End Enum

    ''' <summary>The main window's side bar: a panel of links.</summary>
    Public Class UltraExplorerBar
        Inherits FlowLayoutPanel
        Public Sub New()
            FlowDirection = FlowDirection.TopDown
            WrapContents = False
        End Sub
        ''' <summary>Brings the bar up to date after another window changed what it shows.</summary>
        Public Sub PerformAction(ByVal action As UltraExplorerBarAction)
            Refresh()
        End Sub
    End Class
End Namespace
