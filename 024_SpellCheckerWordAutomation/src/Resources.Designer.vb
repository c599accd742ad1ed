Option Strict On
Option Explicit On



<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")>  _
Friend Class Resources
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New()
    End Sub
    
    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SpellCheckerWordAutomation.Resources", GetType(Resources).Assembly)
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
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property Change() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Change", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Error_Word() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Error Word", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Ignore_Once() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Ignore Once", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Khmer_Spell_Checker_Word_Automation() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Khmer Spell Checker Word Automation", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Next_Phrase() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Next Phrase", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Number_of_word() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Number of word", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property quite() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("quite", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Replace_With() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Replace With", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Suggested_Word() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Suggested Word", resourceCulture)
            Return CType(obj,Global.System.Drawing.Bitmap)
        End Get
    End Property
End Class
