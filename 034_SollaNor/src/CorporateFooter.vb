Imports TelvaNia

Public Class CorporateFooter
    Implements Translatable
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        Me.label1.Text = translator.GetTranslation("copyright")
        ' Both branches assign, so a later translator switch also restores left-to-right layout.
        If translator.isRTL Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Me.RightToLeft = Windows.Forms.RightToLeft.No
        End If
    End Sub
End Class
