''' <summary>
''' CustomMDIのウィンドウフォームに対して、パラメーター受渡しを行う場合、このクラスをdataHolderとし、
''' 受渡し実施すれば、他形態の入力受渡しが可能
''' </summary>
''' <remarks></remarks>
Public Class InputBoxDataHolder
	Inherits DataHolder


	''' <summary>戻り値格納変数</summary>
	Private m_ResultData As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.None
	''' <summary>戻り値格納変数プロパティ</summary>
	Public Property ResultData() As System.Windows.Forms.DialogResult
		Get
			' Stays None until a caller stores a dialog result, so None means no result has been
			' set.
			Return m_ResultData
		End Get
		Set(ByVal value As System.Windows.Forms.DialogResult)
			m_ResultData = value
		End Set
	End Property

	''' <summary>入力文字列格納変数</summary>
	Private m_InputText As String = ""
	''' <summary>入力文字列格納変数プロパティ</summary>
	Public Property InputText() As String
		Get
			' Starts as an empty string; the setter stores any value as given, including Nothing.
			Return m_InputText
		End Get
		Set(ByVal value As String)
			m_InputText = value
		End Set
	End Property
End Class
