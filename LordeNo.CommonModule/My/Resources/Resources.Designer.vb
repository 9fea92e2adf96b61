Namespace My.Resources

    '''<summary>
    '''  The module's images and icon, embedded from the files beside this one.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private Function GetStream(ByVal fileName As String) As Global.System.IO.Stream
            Return GetType(Resources).Assembly.GetManifestResourceStream("LordeNo.CommonModule." & fileName)
        End Function

        Private Function GetBitmap(ByVal name As String) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(GetStream(name & ".png"))
        End Function

        Friend ReadOnly Property SFM() As Global.System.Drawing.Icon
            Get
                Return New Global.System.Drawing.Icon(GetStream("SFM.ico"))
            End Get
        End Property

        Friend ReadOnly Property saveHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("saveHS")
            End Get
        End Property

        Friend ReadOnly Property openHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("openHS")
            End Get
        End Property

        Friend ReadOnly Property NewDocumentHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("NewDocumentHS")
            End Get
        End Property

        Friend ReadOnly Property PrintHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("PrintHS")
            End Get
        End Property

        Friend ReadOnly Property ExportPDF() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("ExportPDF")
            End Get
        End Property

        Friend ReadOnly Property ExportDOC() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("ExportDOC")
            End Get
        End Property

        Friend ReadOnly Property ExportRTF() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("ExportRTF")
            End Get
        End Property

        Friend ReadOnly Property LoadTemplate() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("LoadTemplate")
            End Get
        End Property

        Friend ReadOnly Property UploadData() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("UploadData")
            End Get
        End Property

        Friend ReadOnly Property AutoMergeOn() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("AutoMergeOn")
            End Get
        End Property

        Friend ReadOnly Property AutoMergeOff() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("AutoMergeOff")
            End Get
        End Property

        Friend ReadOnly Property AddTableHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("AddTableHS")
            End Get
        End Property

        Friend ReadOnly Property ColorHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("ColorHS")
            End Get
        End Property

        Friend ReadOnly Property CopyHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("CopyHS")
            End Get
        End Property

        Friend ReadOnly Property CutHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("CutHS")
            End Get
        End Property

        Friend ReadOnly Property DeleteColumn() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DeleteColumn")
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DeleteHS")
            End Get
        End Property

        Friend ReadOnly Property DeleteRow() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DeleteRow")
            End Get
        End Property

        Friend ReadOnly Property Edit_RedoHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Edit_RedoHS")
            End Get
        End Property

        Friend ReadOnly Property Edit_UndoHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Edit_UndoHS")
            End Get
        End Property

        Friend ReadOnly Property FindHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("FindHS")
            End Get
        End Property

        Friend ReadOnly Property FirstPageFooter() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("FirstPageFooter")
            End Get
        End Property

        Friend ReadOnly Property FirstPageHeader() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("FirstPageHeader")
            End Get
        End Property

        Friend ReadOnly Property HeaderFooterProperties() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("HeaderFooterProperties")
            End Get
        End Property

        Friend ReadOnly Property InsertColumnLeft() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertColumnLeft")
            End Get
        End Property

        Friend ReadOnly Property InsertColumnRight() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertColumnRight")
            End Get
        End Property

        Friend ReadOnly Property InsertField() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertField")
            End Get
        End Property

        Friend ReadOnly Property InsertPictureHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertPictureHS")
            End Get
        End Property

        Friend ReadOnly Property InsertRowAbove() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertRowAbove")
            End Get
        End Property

        Friend ReadOnly Property InsertRowBelow() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("InsertRowBelow")
            End Get
        End Property

        Friend ReadOnly Property PageFooter() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("PageFooter")
            End Get
        End Property

        Friend ReadOnly Property PageHeader() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("PageHeader")
            End Get
        End Property

        Friend ReadOnly Property PasteHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("PasteHS")
            End Get
        End Property

        Friend ReadOnly Property Refresh() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Refresh")
            End Get
        End Property

        Friend ReadOnly Property TablePropertiesHS() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("TablePropertiesHS")
            End Get
        End Property
    End Module
End Namespace
