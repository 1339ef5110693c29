Namespace My.Resources

    ''' <summary>
    ''' The ribbon images, embedded as PNG files under Resources\ (blank placeholders).
    ''' </summary>
    <HideModuleName()>
    Friend Module Resources

        ''' <summary>
        ''' Loads the manifest resource "TBWord2007AddIn." &amp; name &amp; ".png"; for example,
        ''' "07login" reads "TBWord2007AddIn.07login.png". Each call builds a new Bitmap, and a name
        ''' with no matching embedded file leaves a null stream, which makes the Bitmap constructor
        ''' throw.
        ''' </summary>
        Private Function getBitmap(ByVal name As String) As Bitmap
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("TBWord2007AddIn." & name & ".png"))
        End Function

        ''' <summary>
        ''' A VB identifier cannot start with a digit, so the property name has a leading underscore
        ''' that the resource name passed to getBitmap does not.
        ''' </summary>
        Friend ReadOnly Property _07login() As Bitmap
            Get
                Return getBitmap("07login")
            End Get
        End Property

        Friend ReadOnly Property _07logout() As Bitmap
            Get
                Return getBitmap("07logout")
            End Get
        End Property

        Friend ReadOnly Property _07about() As Bitmap
            Get
                Return getBitmap("07about")
            End Get
        End Property

        ''' <summary>
        ''' Every property loads the image again on each read, so repeated reads give separate
        ''' Bitmap objects.
        ''' </summary>
        Friend ReadOnly Property preview_pdf() As Bitmap
            Get
                Return getBitmap("preview_pdf")
            End Get
        End Property

        Friend ReadOnly Property loaddoc() As Bitmap
            Get
                Return getBitmap("loaddoc")
            End Get
        End Property

        Friend ReadOnly Property uploadtemplate() As Bitmap
            Get
                Return getBitmap("uploadtemplate")
            End Get
        End Property

        Friend ReadOnly Property savexmldata() As Bitmap
            Get
                Return getBitmap("savexmldata")
            End Get
        End Property

        Friend ReadOnly Property repeatinggroup() As Bitmap
            Get
                Return getBitmap("repeatinggroup")
            End Get
        End Property

        Friend ReadOnly Property conditionalformat() As Bitmap
            Get
                Return getBitmap("conditionalformat")
            End Get
        End Property

        Friend ReadOnly Property region() As Bitmap
            Get
                Return getBitmap("region")
            End Get
        End Property

        Friend ReadOnly Property allfields() As Bitmap
            Get
                Return getBitmap("allfields")
            End Get
        End Property

        Friend ReadOnly Property validatetemplate() As Bitmap
            Get
                Return getBitmap("validatetemplate")
            End Get
        End Property

        ''' <summary>
        ''' The string passed must match the embedded file name exactly, underscore included, or
        ''' getBitmap throws.
        ''' </summary>
        Friend ReadOnly Property viewreport_ena() As Bitmap
            Get
                Return getBitmap("viewreport_ena")
            End Get
        End Property

        Friend ReadOnly Property check_accessibility() As Bitmap
            Get
                Return getBitmap("check_accessibility")
            End Get
        End Property

        Friend ReadOnly Property export() As Bitmap
            Get
                Return getBitmap("export")
            End Get
        End Property

        ''' <summary>
        ''' The name is passed to getBitmap unchanged, so the property and the embedded file must
        ''' keep this exact spelling.
        ''' </summary>
        Friend ReadOnly Property translatioincopy() As Bitmap
            Get
                Return getBitmap("translatioincopy")
            End Get
        End Property

        ''' <summary>
        ''' As with every property here, a new Bitmap is returned on each read.
        ''' </summary>
        Friend ReadOnly Property field() As Bitmap
            Get
                Return getBitmap("field")
            End Get
        End Property
    End Module
End Namespace
