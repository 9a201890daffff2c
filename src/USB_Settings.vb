' A dialog for viewing and editing an ID, a delimiter choice and a timeout. The caller sets ID and
' TimeOut before showing it, and Load copies them into the controls. TimeOut is validated on
' leaving its box and written back. State then tells whether the dialog closed through OK.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class USB_Settings

    Private d_ID As Integer
    Private d_Delimiter As String
    Private d_TimeOut As Integer

    ''' <summary>
    ''' True only after OK; Load resets it, so a reused instance starts False.
    ''' </summary>
    Private m_SetFlg As Boolean

    Sub New()
        MyBase.New()

        'この呼び出しは、フォーム デザイナで必要です。
        InitializeComponent()

        m_SetFlg = False
    End Sub

    Public ReadOnly Property State() As Boolean
        Get
            State = m_SetFlg
        End Get
    End Property

    ''' <summary>
    ''' Set converts the text to Integer implicitly under Option Strict Off; Get returns the stored
    ''' number as text.
    ''' </summary>
    Public Property ID() As String
        Get
            ID = d_ID
        End Get
        Set(ByVal Value As String)
            d_ID = Value
        End Set
    End Property
    Public Property Delimiter() As String
        Get
            Delimiter = d_Delimiter
        End Get
        Set(ByVal Value As String)
            d_Delimiter = Value
        End Set
    End Property
    Public Property TimeOut() As Integer
        Get
            TimeOut = d_TimeOut
        End Get
        Set(ByVal Value As Integer)
            d_TimeOut = Value
        End Set
    End Property

    Private Sub USB_Settings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        m_SetFlg = False
        Chg_ID_Data()
    End Sub

    Private Sub USBOKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USBOKButton.Click
        m_SetFlg = True
        Close()
    End Sub

    Private Sub USBNGButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USBNGButton.Click
        m_SetFlg = False
        Close()
    End Sub

    Private Sub Chg_ID_Data()
        IDText.Text = ID
        ' Items(1) is the second entry, because the index is zero-based, so the list needs at
        ' least two items.
        DlmList.Text = DlmList.Items(1) '改行設定を1番目にセット
        TimOutText.Text = TimeOut
    End Sub

    Private Sub TimOutText_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TimOutText.Validating
        ' "600" passes, "601" or "-1" fails; Cancel keeps focus in the box.
        If Not IsNumeric(TimOutText.Text) Or Val(TimOutText.Text) < 0 Or Val(TimOutText.Text) > 600 Then
            MsgBox("Invalid value! TimeOut = 0 <- -> 600", MsgBoxStyle.Critical, Reflection.Assembly.GetExecutingAssembly.GetName.Name)
            eventArgs.Cancel = True
        Else
            eventArgs.Cancel = False
            ' Implicit conversion rounds, so "12.6" stores 13.
            TimeOut = TimOutText.Text
        End If
    End Sub

End Class
