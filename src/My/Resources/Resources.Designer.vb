Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DalmeVex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '<summary>
        '  Returns the bytes of the file embedded as DalmeVex.Resources.<fileName>. The files are
        '  embedded directly rather than through a .resx, so they are read from the manifest.
        '</summary>
        Private Function GetBytes(ByVal fileName As String) As Byte()
            Using stream As Global.System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("DalmeVex.Resources." & fileName)
                If stream Is Nothing Then
                    Throw New Global.System.Resources.MissingManifestResourceException("DalmeVex.Resources." & fileName)
                End If
                Using memory As New Global.System.IO.MemoryStream()
                    stream.CopyTo(memory)
                    Return memory.ToArray()
                End Using
            End Using
        End Function
        
        '<summary>
        '  GDI+ reads a Bitmap's stream lazily, so the stream is left open for the Bitmap's lifetime.
        '</summary>
        Private Function GetBitmap(ByVal fileName As String) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(New Global.System.IO.MemoryStream(GetBytes(fileName)))
        End Function
        
        Private Function GetIcon(ByVal fileName As String) As Global.System.Drawing.Icon
            Using stream As New Global.System.IO.MemoryStream(GetBytes(fileName))
                Return New Global.System.Drawing.Icon(stream)
            End Using
        End Function
        
        Private Function GetText(ByVal fileName As String) As String
            Return Global.System.Text.Encoding.UTF8.GetString(GetBytes(fileName))
        End Function
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Active_User() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Active_User.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Auto_Save_Off() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Auto_Save_Off.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Auto_Save_On() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Auto_Save_On.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Backlink() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Backlink.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Change_Tracker_Off() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Change_Tracker_Off.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Change_Tracker_On() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Change_Tracker_On.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property Cities() As Byte()
            Get
                Return GetBytes("Cities.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Clear_Cells() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Clear_Cells.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Code() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Code.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Compare() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Compare.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Confirm_Range() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Confirm_Range.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property Counties() As Byte()
            Get
                Return GetBytes("Counties.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property Country_Dial_Codes() As Byte()
            Get
                Return GetBytes("Country_Dial_Codes.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property CPIAreas() As Byte()
            Get
                Return GetBytes("CPIAreas.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Custom_Input() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Custom_Input.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Icon.
        '</summary>
        Friend ReadOnly Property DalmeVex_Standalone() As Global.System.Drawing.Icon
            Get
                Return GetIcon("DalmeVex_Standalone.ico")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Delete_Comment() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Delete_Comment.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Delete_Row() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Delete_Row.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Distance() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Distance.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Entities() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Entities.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Eraser() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Eraser.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded text resource as a string.
        '</summary>
        Friend ReadOnly Property ExcelDna_IntelliSense64() As String
            Get
                Return GetText("ExcelDna_IntelliSense64.txt")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Exchange() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Exchange.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Font_Color() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Font_Color.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Font_Size() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Font_Size.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Formula() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Formula.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Grammar() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Grammar.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Hardcode() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Hardcode.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Inactive_User() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Inactive_User.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property Items() As Byte()
            Get
                Return GetBytes("Items.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Lock() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Lock.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Magic_Wand() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Magic_Wand.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Map() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Map.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Math() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Math.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property Metropolitan_Areas() As Byte()
            Get
                Return GetBytes("Metropolitan_Areas.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Multiple_Prompts() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Multiple_Prompts.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Named_Range() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Named_Range.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Number() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Number.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property OCR() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("OCR.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Online_Shopping() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Online_Shopping.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Portfolio() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Portfolio.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Query() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Query.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Question() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Question.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Select_Range() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Select_Range.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Settings() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Settings.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Byte[].
        '</summary>
        Friend ReadOnly Property States() As Byte()
            Get
                Return GetBytes("States.json")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Table() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Table.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Translate() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Translate.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Unlink() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Unlink.png")
            End Get
        End Property
        
        '<summary>
        '  Reads the embedded resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Unlock() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Unlock.png")
            End Get
        End Property
    End Module
End Namespace
