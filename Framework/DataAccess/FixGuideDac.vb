Namespace DataAccess

    ''' <summary>
    ''' Fix 画面用ガイド (M_FwkFixGuide)
    ''' </summary>
    Public Class FixGuideDac
        Inherits DacBase

        Public Function GetGuideData(ByVal formID As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@FormID", formID)
            ' Returns the rows for one form, ordered by Code, in a table named M_FwkFixGuide;
            ' timeout 0 is passed through to ExecSelect.
            Return ExecSelect("SELECT FormID, Code, Name FROM M_FwkFixGuide WHERE FormID = @FormID ORDER BY Code", pc, Function() NewDataSet("M_FwkFixGuide"), 0)
        End Function

    End Class

End Namespace
