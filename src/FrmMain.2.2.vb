' Defines form-wide state for the main form: two culture tags, a numeric field starting at zero,
' and two colour palettes, plus the designer constructor and the Dispose override. The culture
' tags and palettes are set when fields initialize, before InitializeComponent runs in the
' constructor.
Option Explicit On

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '*************************************************************************
    '　　共通変数(型)定義
    '*************************************************************************
    Public cultures_current As String = Threading.Thread.CurrentThread.CurrentCulture.IetfLanguageTag
    ''' <summary>
    ''' Built from a new CultureInfo, so it is always "en-US", whereas cultures_current is read from
    ''' the thread once when the form is created.
    ''' </summary>
    Public cultures_en As String = (New System.Globalization.CultureInfo("en-US")).IetfLanguageTag

    Private Arms As Double = 0.0

    ''' <summary>
    ''' The first four are dark shades and the last four are their bright counterparts in the same
    ''' order, so index i and i+4 share a hue.
    ''' </summary>
    Private wdColor() As System.Drawing.Color =
           New System.Drawing.Color() _
           {System.Drawing.Color.DarkGreen, _
            System.Drawing.Color.DarkBlue, _
            System.Drawing.Color.DarkRed, _
            System.Drawing.Color.DarkMagenta, _
            System.Drawing.Color.Green, _
            System.Drawing.Color.Blue, _
            System.Drawing.Color.Red, _
            System.Drawing.Color.Magenta}

    '***********************************************
    '    エラー履歴格納領域                   '20200226
    '***********************************************

    Private fdColor() As System.Drawing.Color =
           New System.Drawing.Color() _
           {System.Drawing.Color.Red, _
            System.Drawing.Color.DarkRed, _
            System.Drawing.Color.Red, _
            System.Drawing.Color.DarkRed}

#Region " Windows フォーム デザイナで生成されたコード "

    'Windows フォーム デザイナで必要です。

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if releasing components throws.
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
