Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  The images of the sorting window.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Excel_Collation.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Acending() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Acending"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Decending() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Decending"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Khmer_Unicode_Sorting_Word_Automation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Khmer_Unicode_Sorting_Word_Automation"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OK"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sort_By() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sort_By"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property then_by() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("then_by"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Type() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Type"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
