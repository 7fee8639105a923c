''' <summary>
''' Holds the color tables for seven themes as three parallel 7-by-9 arrays of pens, brushes and
''' colors. The first index is the theme and the second is a color slot. The same position names the
''' same color in all three tables, so one index pair gives matching line, fill and plain colors.
''' The Theme fields give the row numbers 0 to 6.
''' </summary>
Module NG_Farben

    ''' <summary>
    ''' Rows differ only in columns 0 and 2; the other seven columns hold the same color in every
    ''' row. The declared type is Object, so callers index through late binding or cast back to
    ''' Pen(,). For example, LinienFarben(ThemeBlau, 2) yields Pens.MediumBlue.
    ''' </summary>
    Public LinienFarben As Object = New Pen(,) {
        {Pens.LightGray,    Pens.White, Pens.Gray,          Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightBlue,    Pens.White, Pens.MediumBlue,    Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightYellow,  Pens.White, Pens.Wheat,         Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightGreen,   Pens.White, Pens.MediumSeaGreen,Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightCyan,    Pens.White, Pens.Cyan,          Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightCoral,   Pens.White, Pens.MediumAquamarine,Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow},
        {Pens.LightPink,    Pens.White, Pens.MediumPurple,  Pens.WhiteSmoke, Pens.GhostWhite, Pens.Black, Pens.White, Pens.Red, Pens.LightGoldenrodYellow}
        }
    ''' <summary>
    ''' Uses the same layout as LinienFarben, with Brushes in place of Pens, so
    ''' FuellFarben(ThemeBlau, 2) yields Brushes.MediumBlue. Declared as Object like the pen table.
    ''' </summary>
    Public FuellFarben As Object = New Brush(,) {
        {Brushes.LightGray,     Brushes.White, Brushes.Gray,            Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightBlue,     Brushes.White, Brushes.MediumBlue,      Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightYellow,   Brushes.White, Brushes.Wheat,           Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightGreen,    Brushes.White, Brushes.MediumSeaGreen,  Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightCyan,     Brushes.White, Brushes.Cyan,            Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightCoral,    Brushes.White, Brushes.MediumAquamarine,Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow},
        {Brushes.LightPink,     Brushes.White, Brushes.MediumPurple,    Brushes.WhiteSmoke, Brushes.GhostWhite, Brushes.Black, Brushes.White,Brushes.Red, Brushes.LightGoldenrodYellow}
        }
    ''' <summary>
    ''' Uses the same layout again as plain Color values, so AFarben(ThemeBlau, 2) is
    ''' Color.MediumBlue. Any first index outside 0 to 6 or second index outside 0 to 8 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public AFarben As Object = New Color(,) {
        {Color.LightGray, Color.White, Color.Gray, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightBlue, Color.White, Color.MediumBlue, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightYellow, Color.White, Color.Wheat, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightGreen, Color.White, Color.MediumSeaGreen, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightCyan, Color.White, Color.Cyan, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightCoral, Color.White, Color.MediumAquamarine, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow},
        {Color.LightPink, Color.White, Color.MediumPurple, Color.WhiteSmoke, Color.GhostWhite, Color.Black, Color.White, Color.Red, Color.LightGoldenrodYellow}
    }

    ''' <summary>
    ''' Row indices into all three tables. They are public mutable fields, not constants, so an
    ''' assignment anywhere changes which row every later lookup through them reads.
    ''' </summary>
    Public ThemeGrau As Integer = 0
    Public ThemeBlau As Integer = 1
    Public ThemeGelb As Integer = 2
    Public ThemeGruen As Integer = 3
    Public ThemeCyan As Integer = 4
    Public ThemeCoral As Integer = 5
    Public ThemePink As Integer = 6
End Module
