Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The images of the conversion window.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PowerPointAutomation.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _Stop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Stop"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property To_Unicode() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("To Unicode"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property quit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("quit"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Conversion() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Conversion"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save_To() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save To"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Browse() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Browse"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
