' Creates the bank search guide form by running the JalnorexGuideForm2 setup first, then
' InitializeComponent.
Partial Public Class JalnorexBankSearchForm

    Inherits JalnorexGuideForm2

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        '初期処理
        Me.InitializeComponent()
    End Sub
#End Region

End Class
