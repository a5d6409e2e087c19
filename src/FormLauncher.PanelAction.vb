' Sets a panel object's CurrentOption from its first Values2 entry according to an action code,
' asks RefreshPanelState to update the panel for that object, and finally redraws the form if it
' has flagged a refresh. Codes 0, 3 and 16 turn the value into option value+1. Codes 2, 4, 5 and 6
' turn a blank or non-blank entry into option 1 or 2. Code 1 leaves the choice to
' UpdateCurrentOption, and code 19 picks between these rules by ChildType. Codes not listed change
' no state but still reach the final refresh check.
Partial Module FormLauncher
    ''' <summary>
    ''' objIndex selects the entry in panelObjs. The whole array and the form are passed on
    ''' unchanged to RefreshPanelState.
    ''' </summary>
    Public Sub ProcessPanelAction(ByRef actionType As Integer, ByRef objIndex As Short, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Select Case actionType
            Case 0
                With panelObjs(objIndex)
                    ' Unlike codes 3 and 16, this sets CurrentOption even when the object has no
                    ' children. For example, Values2(0) of 2 gives option 3.
                    .CurrentOption = CInt(panelObjs(objIndex).Values2(0) + 1)
                    If panelObjs(objIndex).NChild > 0 Then
                        ' Refresh only when the option names an existing child. With NChild 3, a
                        ' Values2(0) of 3 gives option 4, so nothing is refreshed.
                        If (panelObjs(objIndex).CurrentOption <= panelObjs(objIndex).NChild) Then
                            RefreshPanelState(objIndex, panelObjs, panelForm)
                        End If
                    End If
                End With
            Case 1
                If panelObjs(objIndex).NChild > 0 Then
                    UpdateCurrentOption(panelObjs(objIndex))
                    ' A result of zero or less from UpdateCurrentOption skips the refresh.
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
            Case 3
                If panelObjs(objIndex).NChild > 0 Then
                    With panelObjs(objIndex)
                        ' No upper bound is checked here, so an option past NChild still reaches
                        ' RefreshPanelState.
                        .CurrentOption = CInt(panelObjs(objIndex).Values2(0) + 1)
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End With
                End If
            Case 16
                If panelObjs(objIndex).NChild > 0 Then
                    With panelObjs(objIndex)
                        .CurrentOption = CInt(panelObjs(objIndex).Values2(0) + 1)
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End With
                End If
            Case 2
                If panelObjs(objIndex).NChild > 0 Then
                    ' Trim makes a whitespace-only entry count as blank. For example, "  " selects
                    ' option 1 and "A" selects option 2.
                    If Len(Trim(panelObjs(objIndex).Values2(0))) > 0 Then
                        panelObjs(objIndex).CurrentOption = 2
                    Else
                        panelObjs(objIndex).CurrentOption = 1
                    End If
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
            Case 5
                If panelObjs(objIndex).NChild > 0 Then
                    If Len(Trim(panelObjs(objIndex).Values2(0))) > 0 Then
                        panelObjs(objIndex).CurrentOption = 2
                    Else
                        panelObjs(objIndex).CurrentOption = 1
                    End If
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
            Case 4
                If panelObjs(objIndex).NChild > 0 Then
                    If Len(Trim(panelObjs(objIndex).Values2(0))) > 0 Then
                        panelObjs(objIndex).CurrentOption = 2
                    Else
                        panelObjs(objIndex).CurrentOption = 1
                    End If
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
            Case 19
                If panelObjs(objIndex).NChild > 0 Then
                    ' ChildType 2 and 3 take the option from UpdateCurrentOption. Any other child
                    ' type uses the blank or non-blank rule.
                    Select Case panelObjs(objIndex).ChildType
                        Case 2, 3
                            UpdateCurrentOption(panelObjs(objIndex))
                        Case Else
                            If Len(Trim(panelObjs(objIndex).Values2(0))) > 0 Then
                                panelObjs(objIndex).CurrentOption = 2
                            Else
                                panelObjs(objIndex).CurrentOption = 1
                            End If
                    End Select
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
            Case 6
                If panelObjs(objIndex).NChild > 0 Then
                    If Len(Trim(panelObjs(objIndex).Values2(0))) > 0 Then
                        panelObjs(objIndex).CurrentOption = 2
                    Else
                        panelObjs(objIndex).CurrentOption = 1
                    End If
                    If panelObjs(objIndex).CurrentOption > 0 Then
                        RefreshPanelState(objIndex, panelObjs, panelForm)
                    End If
                End If
        End Select
        ' This check runs after every action code, so flags set earlier on the form are also
        ' honoured.
        If panelForm.NeedsRefresh Then
            panelForm.RefreshPanel()
        End If
    End Sub
End Module
