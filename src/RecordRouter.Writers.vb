''' <summary>
''' Report labels of the procedure families RecordRouter sends here: the procedure's title and
''' the standard column labels, as LabelBuilder gives them (classes, so WriteReport stays
''' qualified).
''' </summary>
Friend Class ReportWriterB
    Public Shared Sub WriteReport(ByRef procedureId As Integer, ByRef labels As String())
        LabelBuilder.BuildLabels(procedureId, labels)
    End Sub
End Class

' The other families' writers give the same labels: they take WriteReport from ReportWriterB.
Friend NotInheritable Class ReportWriterD : Inherits ReportWriterB : End Class
Friend NotInheritable Class ReportWriterE : Inherits ReportWriterB : End Class
Friend NotInheritable Class ReportWriterF : Inherits ReportWriterB : End Class
Friend NotInheritable Class ReportWriterG : Inherits ReportWriterB : End Class
Friend NotInheritable Class ReportWriterH : Inherits ReportWriterB : End Class

''' <summary>Gives a procedure that no branch of RecordRouter labelled the standard labels, which the reports read.</summary>
Friend NotInheritable Class ReportFinalizer
    Public Shared Sub FinishReport(ByRef procedureId As Integer, ByRef labels As String())
        If labels Is Nothing OrElse labels.GetUpperBound(0) < 6 Then LabelBuilder.BuildLabels(procedureId, labels)
    End Sub
End Class
