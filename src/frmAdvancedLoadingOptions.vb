''' <summary>
''' Merges with the designer partial class, whose InitializeComponent builds every control on this
''' dialog.
''' </summary>
Public Class frmAdvancedLoadingOptions

End Class
