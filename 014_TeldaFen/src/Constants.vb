Public Class Constants
    Public Const DEFAULTFIELDCONTROLWIDTH As Integer = 150   ' Constant for the default width of a field control
    Public Const DEFAULTFIELDCONTROLHEIGHT As Integer = 29   ' Constant for the default height of a field control
    Public Const DEFAULTCOLUMNWIDTH As Integer = 120   ' Constant for the default column width on the layout forms
    ''' <summary>
    ''' Twelve columns at DEFAULTCOLUMNWIDTH span 12 × 120 = 1440.
    ''' </summary>
    Public Const DEFAULTNUMBERCOLUMNSINGRID As Integer = 12
    Public Const FORMGRIDROWSPACING As Integer = 27   ' Constant for the default row height on the layout forms
    Public Const METADATAFILEEXTENSION As String = ".dna.xml"
    ''' <summary>
    ''' Constants with no As clause take the type of their literal, so these are String and the
    ''' minimums below are Integer.
    ''' </summary>
    Public Const PRODUCTNAME = "Norreren Designer"
    Public Const COMPANYNAME = "Norreren Group Inc"
    Public Const SHOWERRORMESSAGE = False  ' This flag turns on the XSLT error handling in debug mode

    Public Const SCRIPTFILENAME As String = "Designer.Script"

    ''' <summary>
    ''' The number and string forms must hold the same value.
    ''' </summary>
    Public Const SCRIPTERRORLINEOFFSET As Integer = 6         ' We have to calculate an offset error line in VBScript because
    Public Const SCRIPTERRORLINEOFFSETSTRING As String = "6"  ' of our usage of a wrapper script

    Public Const FULLVERSION As String = "Standard"
    Public Const EXPRESSVERSION As String = "Express"
    Public Const LITEVERSION As String = "Lite"

    Public Const MINIMUMFORMROWS = 10
    Public Const MINIMUMFORMCOLUMNS = 6

    Public Const SCRIPTINGERRORMESSAGE = "There was an error running a script."

    ''' <summary>
    ''' Templates are the only part that is not saved by default.
    ''' </summary>
    Public Const DEFAULTSAVECUSTOMENTITIES As Boolean = True
    Public Const DEFAULTSAVEMAINENTITIES As Boolean = True
    Public Const DEFAULTSAVELAYOUTS As Boolean = True
    Public Const DEFAULTSAVEGLOBALACTSCRIPTS As Boolean = True
    Public Const DEFAULTSAVETEMPLATES As Boolean = False

    Public Const EXPRESSTEMPLATEFOLDER As String = "Single Table"

    Friend Const METADATAKEY As String = "METADATA_KEY_PLACEHOLDER"

End Class
