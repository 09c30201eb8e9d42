''' <summary>
''' Module-wide state that the forms and tests share: the three forms, an image and its descriptor,
''' picked page indexes and file names.
''' </summary>
Module Module1

    Public frmMain As Form1
    Public frmPages As FormPages
    Public frmView As FormDisplay
    Public img_view As Image
    Public vimage As victor.imgdes
    Public pages_array(0) As Integer
    Public nrpages As Integer
    Public currentfilename As String
    Public filename As String

End Module
