Namespace My.Resources

    ''' <summary>
    ''' The program's own strings and images (Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Punkteprogramm.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property progname() As String
            Get
                Return ResourceManager.GetString("progname")
            End Get
        End Property

        Friend ReadOnly Property FileVersion() As String
            Get
                Return ResourceManager.GetString("FileVersion")
            End Get
        End Property

        Friend ReadOnly Property Str_Schuljahr() As String
            Get
                Return ResourceManager.GetString("Str_Schuljahr")
            End Get
        End Property

        Friend ReadOnly Property Schule() As String
            Get
                Return ResourceManager.GetString("Schule")
            End Get
        End Property

        Friend ReadOnly Property Copystring() As String
            Get
                Return ResourceManager.GetString("Copystring")
            End Get
        End Property

        Friend ReadOnly Property printtext1() As String
            Get
                Return ResourceManager.GetString("printtext1")
            End Get
        End Property

        Friend ReadOnly Property Jahr() As Integer
            Get
                Return CInt(ResourceManager.GetObject("Jahr"))
            End Get
        End Property

        Friend ReadOnly Property sav() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sav"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nots() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nots"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Klassen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Klassen"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Buch() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Buch"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Liste() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Liste"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Drucken() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Drucken"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Druckvorschau() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Druckvorschau"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Loeschen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Loeschen"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fenster() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fenster"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hammen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hammen"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_20180618_103820_edited() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_20180618_103820_edited"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
