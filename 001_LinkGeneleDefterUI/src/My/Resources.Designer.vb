' My.Resources: the strongly typed access to My/Resources.resx (manifest resource Link.Genel.eDefter.UI.Resources).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Link.Genel.eDefter.UI.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ACTIVEPERIOD() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTIVEPERIOD", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property archive() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("archive", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property archiveadd() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("archiveadd", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property archiveWithTimeStamp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("archiveWithTimeStamp", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property aylikmizan() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aylikmizan", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property belgeArama() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("belgeArama", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property berat() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("berat", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property beratL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("beratL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branch_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branch_delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clear() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Clear", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloseForm() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseForm", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_download() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cloud_download", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_nodownload() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cloud_nodownload", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_upload() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cloud_upload", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property COMPANY3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("COMPANY3", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data_table() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_table", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property defter() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("defter", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property defterHistory() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("defterHistory", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Edit", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property eye() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("eye", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property F10_Accept() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("F10_Accept", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property F10_Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("F10_Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property favorites() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("favorites", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property favoritesAdd() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("favoritesAdd", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property favoritesList() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("favoritesList", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Folder32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Folder32", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hakkinda() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Hakkinda", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_ms_excel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_ms_excel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property linkbackblue() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("linkbackblue", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property list() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("list", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property onayla() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("onayla", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Online48() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Online48", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PDF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PDF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PERIOD() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PERIOD", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property play() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("play", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveEDR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveEDR", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveEDRWithTimeStamp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveEDRWithTimeStamp", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveWithTimeStamp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveWithTimeStamp", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SUNUCU() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SUNUCU", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USER_GROUP_DEFINITIONS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("USER_GROUP_DEFINITIONS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zippedFile() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zippedFile", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
