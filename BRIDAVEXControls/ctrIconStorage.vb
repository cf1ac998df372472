' Maps a file extension to an icon from one image list and an advanced status value to an icon
' from another, so callers never handle list positions.
Imports BRIDAVEX.Base

Public Class ctrIconStorage

  Public Function GetDocTypeIcon(ByVal sExtension As String) As Image

    ' Trimming and upper-casing make the match ignore case and surrounding spaces, so " pdf "
    ' becomes "PDF" and returns image 11; a leading dot is not stripped, so ".pdf" falls to the
    ' default.
    Select Case UCase(Trim(sExtension))
      Case "DFT" : Return imlExtensionIcons.Images(1)
      Case "ASM" : Return imlExtensionIcons.Images(2)
      Case "PAR" : Return imlExtensionIcons.Images(3)
      Case "PSM" : Return imlExtensionIcons.Images(4)
      Case "PWD" : Return imlExtensionIcons.Images(5)
      Case "SMP" : Return imlExtensionIcons.Images(6)
      Case "DOC" : Return imlExtensionIcons.Images(7)
      Case "XLS" : Return imlExtensionIcons.Images(8)
      Case "PPT" : Return imlExtensionIcons.Images(9)
      Case "MDB" : Return imlExtensionIcons.Images(10)
      Case "PDF" : Return imlExtensionIcons.Images(11)
      Case "ZIP", "RAR", "TAR", "ACE" : Return imlExtensionIcons.Images(12)
      Case "BMP", "ICO" : Return imlExtensionIcons.Images(13)
      Case "JPG", "JPEG" : Return imlExtensionIcons.Images(14)
      Case "GIF" : Return imlExtensionIcons.Images(15)
      Case "TIF" : Return imlExtensionIcons.Images(16)
      Case "HTM", "HTML" : Return imlExtensionIcons.Images(17)
      Case "TXT" : Return imlExtensionIcons.Images(18)
      ' Image 0 is the generic icon for any extension not listed, including an empty one.
      Case Else : Return imlExtensionIcons.Images(0)
    End Select

  End Function

  Public Function GetStatusIcon(ByVal eAdvancedStatus As ADVANCED_STATUS) As Image

    ' The enum's underlying value is used directly as the index, so the status images must be
    ' stored in enum-value order.
    Return imlStatusIcons.Images(eAdvancedStatus)

  End Function

End Class
