<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class MainPage
    
    Inherits Global.Windows.UI.Xaml.Controls.Page
    
    Implements Global.Windows.UI.Xaml.Markup.IComponentConnector
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents CascadingTextBlock1 As Global.WinRTXamlToolkit.Controls.CascadingTextBlock
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents settingButton As Global.Windows.UI.Xaml.Controls.Button
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents StackPanel1 As Global.Windows.UI.Xaml.Controls.StackPanel
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents CountdownControl1 As Global.WinRTXamlToolkit.Controls.CountdownControl
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents redRadioButton As Global.Windows.UI.Xaml.Controls.RadioButton
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents blueRadioButton As Global.Windows.UI.Xaml.Controls.RadioButton
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents greenRadioButton As Global.Windows.UI.Xaml.Controls.RadioButton
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents whiteRadioButton As Global.Windows.UI.Xaml.Controls.RadioButton
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents goldRadioButton As Global.Windows.UI.Xaml.Controls.RadioButton
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Private WithEvents saveButton As Global.Windows.UI.Xaml.Controls.Button
    
    Private _contentLoaded As Boolean
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Public Sub InitializeComponent() Implements Global.Windows.UI.Xaml.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("ms-appx:///MainPage.xaml")
        Global.Windows.UI.Xaml.Application.LoadComponent(Me,resourceLocater, Global.Windows.UI.Xaml.Controls.Primitives.ComponentResourceLocation.Application)
         CascadingTextBlock1 = CType(Me.FindName("CascadingTextBlock1"),Global.WinRTXamlToolkit.Controls.CascadingTextBlock)
         settingButton = CType(Me.FindName("settingButton"),Global.Windows.UI.Xaml.Controls.Button)
         StackPanel1 = CType(Me.FindName("StackPanel1"),Global.Windows.UI.Xaml.Controls.StackPanel)
         CountdownControl1 = CType(Me.FindName("CountdownControl1"),Global.WinRTXamlToolkit.Controls.CountdownControl)
         redRadioButton = CType(Me.FindName("redRadioButton"),Global.Windows.UI.Xaml.Controls.RadioButton)
         blueRadioButton = CType(Me.FindName("blueRadioButton"),Global.Windows.UI.Xaml.Controls.RadioButton)
         greenRadioButton = CType(Me.FindName("greenRadioButton"),Global.Windows.UI.Xaml.Controls.RadioButton)
         whiteRadioButton = CType(Me.FindName("whiteRadioButton"),Global.Windows.UI.Xaml.Controls.RadioButton)
         goldRadioButton = CType(Me.FindName("goldRadioButton"),Global.Windows.UI.Xaml.Controls.RadioButton)
         saveButton = CType(Me.FindName("saveButton"),Global.Windows.UI.Xaml.Controls.Button)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Windows.UI.Xaml.Build.Tasks", "4.0.0.0")> _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements Global.Windows.UI.Xaml.Markup.IComponentConnector.Connect
        Me._contentLoaded = true
    End Sub
End Class
