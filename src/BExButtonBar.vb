' A user control that fills up to four stacked buttons in order, giving each an ID (kept in its
' Tag), a caption and an image, and stores each in a collection keyed by that ID. A click is
' passed on as ButtonClicked with the button's ID and caption. ColorButton highlights the button
' with a given ID. The Shared DefInstance property creates a default instance on first use.
Option Explicit On
Imports System.Drawing

Friend Class BExButtonBar
    Inherits System.Windows.Forms.UserControl
#Region " def inst "
    Shared m_vb6FormDefInstance As BExButtonBar
    Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        ' This instance becomes the default if DefInstance is building it (the flag is set) or if
        ' this type declares the assembly's entry point. For a library assembly EntryPoint is
        ' Nothing, and the empty Catch swallows the resulting error.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up control, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As BExButtonBar
        Get
            ' A default that has been disposed is replaced. The flag lets the constructor store
            ' the new instance itself.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New BExButtonBar()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As BExButtonBar)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
#Region "Local definitions"
    Private Const gcMaxButtons As Short = 4
    Private Const gcButtonHeight As Short = 900
    Private Const gcButtonWidth As Short = 1300
    Private Const gcMinWidth As Short = 1360
    Private Const gcMinHeight As Short = 3640

    ''' <summary>
    ''' This is the number of slots filled so far and also the index of the next cmdButton slot.
    ''' Nothing in the shown code lowers it.
    ''' </summary>
    Private pNumButtons As Short
    Private pButtons As Collection

    Private pGlobalData As BExGlobal

#End Region
#Region "Events"
    Public Event ButtonClicked(ByVal iID As String, ByVal iText As String)
#End Region
#Region "Properties"
    Public Property GlobalData() As BExGlobal
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property
#End Region
#Region "Public Methods"
    Public Sub initButtons()
        pButtons = New Collection
    End Sub

    Public Sub AddButton(ByVal iID As String, ByVal iText As String, ByVal iImageId As String)

        ' check if button limit is reached
        If pNumButtons >= gcMaxButtons Then
            ' Once four buttons exist, further calls are silently ignored.
            Exit Sub
        End If

        ' check if button collection has been initialized
        If pButtons Is Nothing Then
            initButtons()
        End If

        With cmdButton(pNumButtons)
            .Visible = True
            .Tag = iID
            .Text = iText

            ' retrieve and set the icon
            .Image = BExImageServices.SAPImage(iImageId, -1)


        End With

        ' adding the button methods to the button collection
        pButtons.Add(cmdButton(pNumButtons), iID)

        ' If iID is already a key, the Add above throws before this line runs, so the count stays
        ' the same and the next call reuses this slot.
        pNumButtons = pNumButtons + 1

    End Sub

    Private Sub cmdButton_Click(ByVal iEventSender As System.Windows.Forms.Button, ByVal iEventArgs As System.EventArgs) Handles cmdButton.buttonclicked
        RaiseEvent ButtonClicked(iEventSender.Tag, iEventSender.Text)
    End Sub

    Private Sub ArrangeButtons()
        Dim lLoop As Integer
        ' All four slots are laid out whether or not they are filled. For example, slot 2 gets Top
        ' = 2 × 900 = 1800 and spans the control's full width.
        For lLoop = 0 To 3
            With cmdButton(lLoop)
                .Top = lLoop * gcButtonHeight
                .Left = 0
                .Width = Me.Width
                .Height = gcButtonHeight
            End With
        Next lLoop
    End Sub
#End Region
    Public Sub ColorButton(ByVal iID As String)
        Dim Index As Short
        For Index = 0 To 3
            ' Every button is first reset to the default colour, so only the button whose Tag
            ' equals iID stays highlighted.
            cmdButton(Index).BackColor = SystemColors.Control
            If CStr(cmdButton(Index).Tag) = iID Then _
            cmdButton(Index).BackColor = ColorTranslator.FromOle(&HE0E0E0)
        Next
    End Sub
End Class
