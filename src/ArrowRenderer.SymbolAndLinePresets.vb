Option Strict Off
Option Explicit On

Partial Module ArrowRenderer
	
	Public Sub LoadSymbol(ByVal a As Integer, ByRef b As PlotStructures.SymbolStructure)
		
		' Numbers outside 1 to 100 match no case, so b keeps whatever the caller passed in.
		Select Case a
			Case 1 To 60
                ' Cloning first means the unit conversion below changes only b, never the shared
                ' preset.
                b = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set1(a)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(b)
			Case 61 To 80
                ' Index is the number minus earlier set sizes; with Set1Size 60, number 65 reads
                ' Set2(5).
                b = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set2(a - Globals.SymbolPresets.Set1Size)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(b)
			Case 81 To 100
                b = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set3(a - Globals.SymbolPresets.Set1Size - Globals.SymbolPresets.Set2Size)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(b)
		End Select
		
	End Sub
	
    Public Sub FetchSymbol(ByVal a As Integer, ByRef b As PlotStructures.SymbolStructure)

        ' Unlike LoadSymbol, no range check and no unit conversion.
        b = CType(DataFileUtils.DeepClone(Globals.CustomSymbols.Set1(a)), PlotStructures.SymbolStructure)

    End Sub
	
	
	Public Sub ApplyLineFormat(ByVal a As Integer, ByRef b As PlotStructures.LineFormatStructure)
		' Only fill, style and transparency are copied into b.
		Select Case a
			Case 1 To 60
				
                ApplyLineFormat(b, Globals.ArrowPresets.Set1(a).Fill, Globals.ArrowPresets.Set1(a).Style, Globals.ArrowPresets.Set1(a).Transparency)
			Case 61 To 80
				
                ApplyLineFormat(b, Globals.ArrowPresets.Set2(a - Globals.ArrowPresets.Set1Size).Fill, Globals.ArrowPresets.Set2(a - Globals.ArrowPresets.Set1Size).Style, Globals.ArrowPresets.Set2(a - Globals.ArrowPresets.Set1Size).Transparency)
			Case 81 To 100
				
                ApplyLineFormat(b, Globals.ArrowPresets.Set3(a - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Fill, Globals.ArrowPresets.Set3(a - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Style, Globals.ArrowPresets.Set3(a - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Transparency)
		End Select
		
	End Sub
	
	Public Sub ApplyExtendedLineFormat(ByVal a As Integer, ByRef b As PlotStructures.LineFormatStructure)
		Select Case a
			' One table, indexed directly without offset.
			Case 1 To 130
                ApplyLineFormat(b, Globals.ExtendedArrowPresets.Set1(a).Fill, Globals.ExtendedArrowPresets.Set1(a).Style, Globals.ExtendedArrowPresets.Set1(a).Transparency)
		End Select
	End Sub
	
	
End Module
