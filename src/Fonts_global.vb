''' <summary>
''' The fonts of the lists and prints: A for Arial, Sy for Symbol, then the size in points and
''' B (bold), N (normal) or I (italic).
''' </summary>
Public Module Fonts_global
    Public ReadOnly FONT_A06B As New Font("Arial", 6, FontStyle.Bold)
    Public ReadOnly FONT_A06I As New Font("Arial", 6, FontStyle.Italic)
    Public ReadOnly FONT_A06N As New Font("Arial", 6, FontStyle.Regular)
    Public ReadOnly FONT_A08B As New Font("Arial", 8, FontStyle.Bold)
    Public ReadOnly FONT_A08I As New Font("Arial", 8, FontStyle.Italic)
    Public ReadOnly FONT_A08N As New Font("Arial", 8, FontStyle.Regular)
    Public ReadOnly FONT_A09B As New Font("Arial", 9, FontStyle.Bold)
    Public ReadOnly FONT_A10B As New Font("Arial", 10, FontStyle.Bold)
    Public ReadOnly FONT_A11B As New Font("Arial", 11, FontStyle.Bold)
    Public ReadOnly FONT_A14B As New Font("Arial", 14, FontStyle.Bold)
    Public ReadOnly FONT_A16B As New Font("Arial", 16, FontStyle.Bold)
    Public ReadOnly FONT_Sy08N As New Font("Symbol", 8, FontStyle.Regular)
End Module
