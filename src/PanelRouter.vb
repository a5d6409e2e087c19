''' <summary>
''' Routes state 511 to the zero or one handler, chosen by the first Values2 entry of the third
''' panel object, and passes all arguments on by reference.
''' </summary>
Module PanelRouter

    Public Sub RoutePanelByState(ByRef state As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)

        Select Case state
            Case 511
                ' Any other state, or a value other than 0 or 1, calls no handler; this needs at
                ' least three panel objects and a non-empty Values2.
                Select Case panelObjects(2).Values2(0)
                    Case 0
                        Call ZeroStatePanelHandler.Process(state, panelObjects, panelForm)
                    Case 1
                        Call OneStatePanelHandler.Process(state, panelObjects, panelForm)
                End Select

        End Select

    End Sub

End Module
