Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DbFileExplorer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property Database_Add_32_Group() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Database_Add_32_Group", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GalteZa_Logo_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GalteZa_Logo_3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1330965640_database_table() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1330965640_database_table", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1331133916_folders_explorer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1331133916_folders_explorer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1335882575_gtk_sort_descending() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1335882575_gtk_sort_descending", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1337844026_pie_chart() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1337844026_pie_chart", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property databaseFileExplorer_new_5121() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("databaseFileExplorer_new_5121", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property databaseYellow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("databaseYellow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icontexto_webdev_about_032x0321() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icontexto_webdev_about_032x0321", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icontexto_webdev_arrow_up_032x032() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icontexto_webdev_arrow_up_032x032", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icontexto_webdev_ok_032x032() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icontexto_webdev_ok_032x032", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mdf_sql_file_icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mdf_sql_file_icon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property server() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("server", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sort_1335882577_view_sort_ascending() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sort_1335882577_view_sort_ascending", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ssms_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ssms_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
