' Stand-in for the Janus edit controls (Janus.Windows.GridEX.EditControls, Janus.Windows.EditControls,
' Janus.Windows.CalendarCombo, Janus.Windows.Common): EditBox, NumericEditBox, UIButton, UIComboBox,
' UIGroupBox, CalendarCombo and the super tip, each on the Windows Forms control it resembles.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Janus.Windows.GridEX.EditControls

    Public Class EditBox
        Inherits TextBox

        Private mAllineamento As TextAlignment

        ''' <summary>
        ''' VisualStyle is only stored, here and on the other controls below; they look like the
        ''' plain Windows Forms controls they are built on, while Janus controls paint themselves in
        ''' the chosen style.
        ''' </summary>
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle

        Public Property TextAlignment As TextAlignment
            Get
                Return mAllineamento
            End Get
            Set(ByVal value As TextAlignment)
                mAllineamento = value
                TextAlign = If(value = TextAlignment.Far, HorizontalAlignment.Right, HorizontalAlignment.Left)
            End Set
        End Property
    End Class

    ''' <summary>A text box whose Value is the number it shows; Value and Text follow each other.</summary>
    Public Class NumericEditBox
        Inherits EditBox

        Private mValore As Object = 0
        Private mImpostando As Boolean

        Public Property DecimalDigits As Integer
        Public Property ValueType As NumericEditValueType

        Public Property Value As Object
            Get
                Return mValore
            End Get
            Set(ByVal value As Object)
                mValore = value
                mImpostando = True
                Text = If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
                mImpostando = False
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not mImpostando Then
                If Not IsNumeric(Text) Then
                    mValore = 0
                ElseIf ValueType = NumericEditValueType.Int32 Then
                    mValore = CInt(Text)
                Else
                    mValore = CDec(Text)
                End If
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.CalendarCombo

    Public Enum VisualStyle
        Office2007
    End Enum

    Public Class DropDownCalendar
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class CalendarCombo
        Inherits DateTimePicker

        Private ReadOnly mCalendario As New DropDownCalendar

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public ReadOnly Property DropDownCalendar As DropDownCalendar
            Get
                Return mCalendario
            End Get
        End Property

        Public Property VisualStyle As VisualStyle
    End Class

End Namespace

Namespace Janus.Windows.EditControls

    Public Enum ComboStyle
        Combo
        DropDownList
    End Enum

    Public Class UIButton
        Inherits Button

        Public Property ToolTipText As String
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
    End Class

    ''' <summary>One entry of a UIComboBox: the text shown and the value behind it.</summary>
    Friend Class VoceCombo
        Public Testo As String
        Public Valore As Object

        Public Overrides Function ToString() As String
            Return Testo
        End Function
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly mCombo As UIComboBox

        Friend Sub New(ByVal combo As UIComboBox)
            mCombo = combo
        End Sub

        Public Sub Clear()
            mCombo.VociBase.Clear()
        End Sub

        Public Sub Add(ByVal text As String, ByVal value As Object)
            mCombo.VociBase.Add(New VoceCombo With {.Testo = text, .Valore = value})
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mCombo.VociBase.Count
            End Get
        End Property
    End Class

    ''' <summary>A combo box of (text, value) entries; SelectedValue reads and picks by value.</summary>
    Public Class UIComboBox
        Inherits ComboBox

        Private ReadOnly mVoci As UIComboBoxItemCollection
        Private mStile As ComboStyle

        Public Sub New()
            mVoci = New UIComboBoxItemCollection(Me)
        End Sub

        Friend ReadOnly Property VociBase As ComboBox.ObjectCollection
            Get
                Return MyBase.Items
            End Get
        End Property

        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection
            Get
                Return mVoci
            End Get
        End Property

        Public Property ComboStyle As ComboStyle
            Get
                Return mStile
            End Get
            Set(ByVal value As ComboStyle)
                mStile = value
                DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle

        Public Shadows Property SelectedValue As Object
            Get
                If SelectedIndex < 0 Then Return Nothing
                Return CType(MyBase.Items(SelectedIndex), VoceCombo).Valore
            End Get
            Set(ByVal value As Object)
                For I As Integer = 0 To MyBase.Items.Count - 1
                    If Convert.ToString(CType(MyBase.Items(I), VoceCombo).Valore) = Convert.ToString(value) Then
                        SelectedIndex = I
                        Return
                    End If
                Next
                SelectedIndex = -1
            End Set
        End Property
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Property VisualStyle As Janus.Windows.UI.Dock.PanelVisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.Common

    Public Class SuperTipSettings
        Public Property HeaderImage As System.Drawing.Image
        Public Property HeaderText As String
        Public Property ImageListProvider As Object
        Public Property Text As String
    End Class

    ''' <summary>A tool tip that shows the settings' header text above their text.</summary>
    Public Class JanusSuperTip
        Inherits ToolTip

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property BodyWidth As Integer
        Public Property ImageList As Object

        Public Sub SetSuperTip(ByVal control As Control, ByVal settings As SuperTipSettings)
            ' HeaderImage, ImageListProvider, ImageList and BodyWidth are not used, and only the
            ' two texts are shown as a plain tool tip, while Janus's super tip also draws the
            ' header image.
            SetToolTip(control, settings.HeaderText & vbCrLf & settings.Text)
        End Sub
    End Class

End Namespace
