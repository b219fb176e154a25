Option Strict Off
Option Explicit On
Partial Module B_FiltrosNovo
	''' <summary>
	''' Builds the eight-column payroll grid on a late-bound control, so every member used here is
	''' resolved only at run time. An object without Cols, Rows, Row, Col, Text, ColWidth,
	''' ColAlignment, Width or Height fails during the call, not at compile time. All widths except
	''' column 2 are fixed, and column 2 absorbs the rest of the grid's width.
	''' </summary>
	Public Sub sMontaGridFolha(ByRef pObj As Object)
		' Short starts at 0, so the sum below needs no reset. The total and every value it takes
		' must stay within 32767, or the arithmetic overflows at run time. The current widths peak
		' at 10370.
		Dim iTamTotal As Short
		' Short is enough here because the loop index only runs from 0 to .Cols - 1.
		Dim iCol As Short
		Dim iTam As Short
		' Rows is first cut to the single header row and then set to Height / 255. The Double
		' result is rounded when assigned, so a Height of 3000 gives 11.76, which becomes 12 rows.
		' Each .Text write goes to the cell picked by the latest .Row and .Col. Each header's .Col
		' assignment must therefore come before its .Text, and .Row must stay 0 throughout.
		With pObj
			' The width is read once, before any column changes, and is the figure column 2 is
			' fitted to. A Width above 32767 overflows when stored in this Short.
			iTam = .Width
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Cols. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Cols = 8
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Rows. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Rows = 1
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Rows. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Rows = .Height / 255
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Row. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Row = 0
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 0
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Empresa"
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(0) = 750
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(0) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 1
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Folha"
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(1) = 750
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(1) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 2
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Denominação"
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(2) = 4500
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(2) = 2
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 3
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Competência"
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(3) = 1100
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(3) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Inic. Vig."
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(4) = 1100
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(4) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 5
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Fim Vig."
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(5) = 1100
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(5) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 6
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "Carac."
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(6) = 770
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(6) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Col = 7
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Text = "?"
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(7) = 300
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColAlignment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColAlignment(7) = 4
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.Cols. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			For iCol = 0 To .Cols - 1
				' The loop reads .Cols again rather than assuming 8, so it sums whatever column
				' count the grid reports at this point.
				iTamTotal = iTamTotal + .ColWidth(iCol)
			Next 
			' The loop above also added column 2, so its width comes back out here, leaving only
			' the fixed columns. With the widths set above, that is 10370 - 4500 = 5870. Column 2
			' then takes what is left after another 350 is held back. For a grid 12000 wide, that
			' gives 12000 - 5870 - 350 = 5780. Any grid narrower than 6220 gives column 2 a width
			' of zero or less.
			iTamTotal = iTamTotal - .ColWidth(2)
			'UPGRADE_WARNING: Couldn't resolve default property of object pObj.ColWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ColWidth(2) = (iTam - iTamTotal) - 350
		End With
	End Sub
End Module
