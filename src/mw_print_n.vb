' Draws the two-row column header of a printed grade table onto a print page, filling the band
' from the passed y to y + 30. The upper row holds the two half-year captions and the JF box. The
' lower row holds the per-student column labels. SA boxes appear only when
' nghl.top.Schulaufgabenzahl is positive, and F/mü boxes only when nghl.printkomma is set. Every
' box sits at a fixed offset from the left margin, so table cells line up with it only if they use
' the same offsets.
Partial Public Class mw
	Inherits System.Windows.Forms.Form

	Private Sub Print_HL_Top(ByVal e As System.Drawing.Printing.PrintPageEventArgs, y As Integer)

		Dim xr, xl, breite, hoehe, mitte As Integer

		' Only xl and xr place anything; the left margin anchors every box except JF.
		xl = e.MarginBounds.Left
		xr = e.MarginBounds.Right
		breite = e.MarginBounds.Right - e.MarginBounds.Left
		hoehe = e.MarginBounds.Bottom - e.MarginBounds.Top

		' Recomputing xr this way gives MarginBounds.Right again, so the JF box ends flush with
		' the right margin.
		xr = xl + breite
		mitte = xl + breite / 2

		' The first caption spans xl+200 to xl+430, covering SA, oral, F and HJE below it
		' (30+140+30+30 = 230). Text is centred by subtracting half its measured width from the
		' box centre: 200 + 230/2 = 315.
		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 200, y, 230, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 200, y, 230, 15)
		e.Graphics.DrawString("1. Halbjahr", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 315 - e.Graphics.MeasureString("1. Halbjahr", FONT_A08N).Width / 2, y + 2)


		' The second half-year block repeats the first, shifted 245 to the right, which leaves a
		' 15-unit gap after xl+430.
		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 445, y, 230, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 445, y, 230, 15)
		e.Graphics.DrawString("2. Halbjahr", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 560 - e.Graphics.MeasureString("2. Halbjahr", FONT_A08N).Width / 2, y + 2)


		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xr - 20, y + 15, 20, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xr - 20, y + 15, 20, 15)
		e.Graphics.DrawString("JF", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xr - 10 - e.Graphics.MeasureString("JF", FONT_A08N).Width / 2, y + 15 + 2)

		' Without Schulaufgaben the 30-unit SA slots are left undrawn, because the oral-grade
		' boxes still start at +230 and +475.
		If (nghl.top.Schulaufgabenzahl > 0) Then

			e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 200, y + 15, 30, 15)
			e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 200, y + 15, 30, 15)
			e.Graphics.DrawString("SA", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 215 - e.Graphics.MeasureString("SA", FONT_A08N).Width / 2, y + 15 + 2)

			e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 445, y + 15, 30, 15)
			e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 445, y + 15, 30, 15)
			e.Graphics.DrawString("SA", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 460 - e.Graphics.MeasureString("SA", FONT_A08N).Width / 2, y + 15 + 2)

		End If

		' One 200-wide fill covers both the Nr and Name cells, which are then outlined separately
		' as 20 and 180 wide.
		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl, y + 15, 200, 15)

		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl, y + 15, 20, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 20, y + 15, 180, 15)

		e.Graphics.DrawString("Nr", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 10 - e.Graphics.MeasureString("Nr", FONT_A08N).Width / 2, y + 15 + 2)
		e.Graphics.DrawString("Name", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 22, y + 15 + 2)

		' SID is right-aligned two units inside the Name cell, so both labels share that cell.
		e.Graphics.DrawString("SID", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 198 - e.Graphics.MeasureString("SID", FONT_A08N).Width, y + 15 + 2)


		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 230, y + 15, 140, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 230, y + 15, 140, 15)
		e.Graphics.DrawString("Mündliche, sonstige Noten", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 232, y + 15 + 2)

		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 475, y + 15, 140, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 475, y + 15, 140, 15)
		e.Graphics.DrawString("Mündliche, sonstige Noten", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 477, y + 15 + 2)

		' When printkomma is false, the 30-unit F slot stays empty, so HJE keeps its position.
		If (nghl.printkomma = True) Then

			e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 370, y + 15, 30, 15)
			e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 370, y + 15, 30, 15)
			e.Graphics.DrawString("F", FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 375, y + 15)
			' mü is drawn five units lower in the smaller font, so it reads as a subscript to F.
			e.Graphics.DrawString("mü", FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), xl + 382, y + 20)

			e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 615, y + 15, 30, 15)
			e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 615, y + 15, 30, 15)
			e.Graphics.DrawString("F", FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 620, y + 15)
			e.Graphics.DrawString("mü", FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), xl + 627, y + 20)

		End If

		' The right edges of the HJE boxes, xl+430 and xl+675, match the right edges of the
		' half-year captions.
		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 400, y + 15, 30, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 400, y + 15, 30, 15)
		e.Graphics.DrawString("HJE", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 415 - e.Graphics.MeasureString("HJE", FONT_A08N).Width / 2, y + 15 + 2)

		e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), xl + 645, y + 15, 30, 15)
		e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), xl + 645, y + 15, 30, 15)
		e.Graphics.DrawString("HJE", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), xl + 660 - e.Graphics.MeasureString("HJE", FONT_A08N).Width / 2, y + 15 + 2)



	End Sub

End Class
