Imports System.Drawing.Printing

Namespace Report.Engine

    ''' <summary>
    ''' この端末の帳票ごとのプリンタ設定 (無い帳票は既定のプリンタで作る)
    ''' </summary>
    Public Class PrinterLocalSettings

        Private Shared ReadOnly m_Instance As New PrinterLocalSettings
        ''' <summary>
        ''' Settings are cached per report name for the lifetime of the process; the shown code
        ''' never removes an entry.
        ''' </summary>
        Private ReadOnly m_Settings As New Dictionary(Of String, PrinterLocalSetting)

        Public Shared ReadOnly Property Instance() As PrinterLocalSettings
            Get
                Return m_Instance
            End Get
        End Property

        ''' <summary>帳票 name のプリンタ設定 ("" は共通)</summary>
        Public Function GetPrintSetting(ByVal name As String) As PrinterLocalSetting
            ' A new PrinterSettings describes the default printer, so a name seen for the first
            ' time gets that printer and its colour support. Later calls return the same cached
            ' object, so any change to it is seen by every caller.
            If Not m_Settings.ContainsKey(name) Then
                Dim printer As New PrinterSettings
                m_Settings(name) = New PrinterLocalSetting With {.PrinterName = printer.PrinterName, .Color = printer.SupportsColor}
            End If
            Return m_Settings(name)
        End Function

    End Class

    ''' <summary>
    ''' 1 帳票のプリンタ設定
    ''' </summary>
    Public Class PrinterLocalSetting
        Public Property PrinterName As String
        Public Property Color As Boolean

        Public Function Clone() As PrinterLocalSetting
            ' MemberwiseClone gives a full copy here because both properties are a String and a
            ' Boolean. Edits to the copy therefore leave the cached setting untouched.
            Return DirectCast(Me.MemberwiseClone(), PrinterLocalSetting)
        End Function
    End Class

End Namespace
