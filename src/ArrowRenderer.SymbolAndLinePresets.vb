' Copies numbered symbol and line-format presets from global preset tables into variables the
' caller passes ByRef. Preset numbers 1 to 100 are spread over three tables, and later tables are
' indexed by subtracting the sizes of the earlier ones. Symbols are deep-cloned and then
' unit-converted. Line formats go through the ApplyLineFormat overload that takes fill, style and
' transparency.
Option Strict Off
Option Explicit On

Partial Module ArrowRenderer
	
	Public Sub LoadSymbol(ByVal presetNumber As Integer, ByRef symbol As PlotStructures.SymbolStructure)
		
		' Numbers outside 1 to 100 match no case, so symbol keeps whatever the caller passed in.
		Select Case presetNumber
			Case 1 To 60
                ' Cloning first means the unit conversion below changes only symbol, never the shared
                ' preset.
                symbol = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set1(presetNumber)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(symbol)
			Case 61 To 80
                ' The index into Set2 is the preset number minus Set1Size; with a Set1Size of 60,
                ' preset 65 reads Set2(5).
                symbol = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set2(presetNumber - Globals.SymbolPresets.Set1Size)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(symbol)
			Case 81 To 100
                symbol = CType(DataFileUtils.DeepClone(Globals.SymbolPresets.Set3(presetNumber - Globals.SymbolPresets.Set1Size - Globals.SymbolPresets.Set2Size)), PlotStructures.SymbolStructure)
                NumberParser.ConvertSymbolUnits(symbol)
		End Select
		
	End Sub
	
    ''' <summary>
    ''' Reads custom symbols by raw index, with no range check and no unit conversion, unlike
    ''' LoadSymbol.
    ''' </summary>
    Public Sub FetchSymbol(ByVal index As Integer, ByRef symbol As PlotStructures.SymbolStructure)

        symbol = CType(DataFileUtils.DeepClone(Globals.CustomSymbols.Set1(index)), PlotStructures.SymbolStructure)

    End Sub
	
	
	Public Sub ApplyLineFormat(ByVal presetNumber As Integer, ByRef lineFormat As PlotStructures.LineFormatStructure)
		' Only fill, style and transparency are copied into lineFormat.
		Select Case presetNumber
			Case 1 To 60
				
                ApplyLineFormat(lineFormat, Globals.ArrowPresets.Set1(presetNumber).Fill, Globals.ArrowPresets.Set1(presetNumber).Style, Globals.ArrowPresets.Set1(presetNumber).Transparency)
			Case 61 To 80
				
                ' The offsets come from the ArrowPresets sizes, not the SymbolPresets sizes, so
                ' each preset family keeps its own table sizes.
                ApplyLineFormat(lineFormat, Globals.ArrowPresets.Set2(presetNumber - Globals.ArrowPresets.Set1Size).Fill, Globals.ArrowPresets.Set2(presetNumber - Globals.ArrowPresets.Set1Size).Style, Globals.ArrowPresets.Set2(presetNumber - Globals.ArrowPresets.Set1Size).Transparency)
			Case 81 To 100
				
                ApplyLineFormat(lineFormat, Globals.ArrowPresets.Set3(presetNumber - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Fill, Globals.ArrowPresets.Set3(presetNumber - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Style, Globals.ArrowPresets.Set3(presetNumber - Globals.ArrowPresets.Set1Size - Globals.ArrowPresets.Set2Size).Transparency)
		End Select
		
	End Sub
	
	Public Sub ApplyExtendedLineFormat(ByVal presetNumber As Integer, ByRef lineFormat As PlotStructures.LineFormatStructure)
		Select Case presetNumber
			' Preset numbers 1 to 130 index this single table directly with no offset; any other
			' number leaves lineFormat unchanged.
			Case 1 To 130
                ApplyLineFormat(lineFormat, Globals.ExtendedArrowPresets.Set1(presetNumber).Fill, Globals.ExtendedArrowPresets.Set1(presetNumber).Style, Globals.ExtendedArrowPresets.Set1(presetNumber).Transparency)
		End Select
	End Sub
	
	
End Module
