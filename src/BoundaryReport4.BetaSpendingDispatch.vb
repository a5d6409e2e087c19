Partial Module BoundaryReport4
	''' <summary>
	''' Chooses which spending-table stages to fill from the design type. Every other argument is
	''' passed through to each FillSpendingTable call.
	''' </summary>
	Private Sub DispatchByDesign(ByRef a_Soil_Type As Integer, ByRef a_Max_Soil_Type As Integer, ByRef d_LookTypes() As DesignModel.LookType, ByRef e_Loc As Integer, ByRef f_Pier_Bearing As Integer, ByRef g_Pier_Fill As Double, ByRef h1_Pier As String, ByRef h2_Pier As String, ByRef h3_Pier As String, ByRef h4_Pier As String, ByRef h5_Pier As String, ByRef o_GAPier() As Object, ByRef p_GAAsfPier() As PanelObjects.RulerType, ByRef q_GAHE As PanelObjects.HeType)

		' a1_case is 0 for designs that fill one table and 1 for designs 3, 6 and 9. a2_case is
		' set only when a second stage is filled.
		Dim a1_case As Integer
		Dim a2_case As Integer
		' Only the first entry of d_LookTypes picks the design, so the array must hold at least
		' one element or this line throws. A GSDesign outside 1 to 9 matches no case, and then no
		' table is filled.
		Select Case d_LookTypes(0).GSDesign
			Case 1
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 2
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 3
				' For designs 3, 6 and 9, stage 1 is always filled, and stage 2 is added only when
				' f_Pier_Bearing is 0. Stage 1 is filled before stage 2.
				If f_Pier_Bearing = 0 Then
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
					a2_case = 2
					Call FillSpendingTable(a2_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				Else
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				End If

			Case 4
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 5
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 6
				If f_Pier_Bearing = 0 Then
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
					a2_case = 2
					Call FillSpendingTable(a2_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				Else
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				End If

			Case 7
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 8
				a1_case = 0
				Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)

			Case 9
				If f_Pier_Bearing = 0 Then
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
					a2_case = 2
					Call FillSpendingTable(a2_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				Else
					a1_case = 1
					Call FillSpendingTable(a1_case, a_Soil_Type, a_Max_Soil_Type, d_LookTypes, e_Loc, f_Pier_Bearing, g_Pier_Fill, h1_Pier, h2_Pier, h3_Pier, h4_Pier, h5_Pier, o_GAPier, p_GAAsfPier, q_GAHE)
				End If

		End Select

	End Sub
End Module
