Option Strict Off
Option Explicit On
Partial Module BoundaryProbabilities
	
    Private Sub RenderDesignSteps(ByRef x1 As Integer, ByRef y1 As Integer, ByRef LookUp() As DesignModel.LookType, ByRef Lang As Integer, ByRef Block As Integer, ByRef Scale As Double, ByRef Stamp As String, ByRef Identity As String, ByRef Database As String, ByRef Stages As String, ByRef Stock As String, ByRef Charge() As Object, ByRef Ruler() As PanelObjects.RulerType, ByRef HeFlag As PanelObjects.HeType)
    	Dim x As Integer
		
        Select Case LookUp(0).GSDesign
            Case 1
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 2
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 3
                If Block = 0 Then
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                    x = 2
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                Else
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                End If
            Case 4
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 5
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 6
                If Block = 0 Then
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                    x = 2
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                Else
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                End If
            Case 7
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 8
                x = 0
                WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
            Case 9
                If Block = 0 Then
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                    x = 2
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                Else
                    x = 1
                    WriteSpendingRows(x, x1, y1, LookUp, Lang, Block, Scale, Stamp, Identity, Database, Stages, Stock, Charge, Ruler, HeFlag)
                End If
        End Select
    End Sub
	
End Module
