' Picks which boundary tables to write for a group-sequential design from the design code on the
' first look, and hands each choice to WriteSpendingTable as a boundary kind. Codes 1, 2, 4, 5, 7
' and 8 give one pass with kind 0. Codes 3, 6 and 9 give a pass with kind 1, plus a second pass
' with kind 2 when legMode is 0. All shared state travels ByRef, so the caller and any later pass
' see whatever WriteSpendingTable changes.
Imports GroupSequential.DesignModel
Imports GroupSequential.PanelObjects
Partial Module BoundaryCalculator2

    ''' <summary>
    ''' Takes every argument ByRef and passes each one on unchanged to WriteSpendingTable, so that
    ''' routine, not this one, reads or updates the look counters, formats, values, rulers and
    ''' heading.
    ''' </summary>
    Private Sub RunDesignPasses(ByRef lookIndex As Integer, ByRef lookTotal As Integer, ByRef looks() As LookType, ByRef sideCount As Integer, ByRef legMode As Integer, ByRef value As Double, ByRef alphaFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef values() As Object, ByRef rulers() As RulerType, ByRef heading As HeType)
        Dim designCode, boundaryKind As Integer
        ' Only the first element of looks is consulted, so looks must hold at least one entry and
        ' its GSDesign decides the layout for every look.
        designCode = looks(0).GSDesign
        ' A design code outside 1 to 9 matches no case, and the sub returns without writing any
        ' table.
        Select Case designCode
            Case 1
                'W-top-down
                boundaryKind = 0
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 2
                'W-top-up
                boundaryKind = 0
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 3
                'V-shape
                If legMode = 0 Then
                    ' When legMode is 0, two tables are written in a fixed order, kind 1 first and
                    ' then kind 2. For example, design code 3 with legMode 0 gives two calls, with
                    ' boundaryKind 1 and then 2.
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                    ' The second call receives the same ByRef variables as the first, so any
                    ' change the first call makes to them, such as to lookIndex, carries into this
                    ' pass.
                    boundaryKind = 2
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)

                Else
                    ' Any nonzero legMode writes only the kind 1 table, and the kind 2 pass is
                    ' skipped entirely.
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                End If
            Case 4
                'Corner Model:
                boundaryKind = 0
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 5
                'Radius
                boundaryKind = 0
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 6
                'Dowty
                If legMode = 0 Then
                    ' Same two-pass rule as design code 3: kinds 1 and 2 when legMode is 0,
                    ' otherwise kind 1 alone.
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                    boundaryKind = 2
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                Else
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                End If
            Case 7
                'Top Only
                boundaryKind = 0
                ' Like the other single-boundary designs, this uses kind 0 and makes exactly one
                ' call whatever legMode is.
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 8
                'Bottom Only
                boundaryKind = 0
                Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
            Case 9
                'BTIS
                If legMode = 0 Then
                    ' Design code 9 uses the same split on legMode as codes 3 and 6, so a change
                    ' to that rule must be made in all three cases.
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                    boundaryKind = 2
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                Else
                    boundaryKind = 1
                    Call WriteSpendingTable(boundaryKind, lookIndex, lookTotal, looks, sideCount, legMode, value, alphaFormat, otherFormat, infoFormat, nominalFormat, percentFormat, values, rulers, heading)
                End If
        End Select
    End Sub
End Module
