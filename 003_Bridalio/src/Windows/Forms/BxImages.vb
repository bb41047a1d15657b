' Exposes the application's embedded images as shared read-only properties, each returning one
' entry from My.Resources. The outer class holds 48x48 file and media icons. The nested Programmer
' class holds chip-operation icons, mostly 24x24, with 16x16 variants for insert and eject.
' Nothing is cached or transformed here, so callers receive whatever object the resource accessor
' returns on each access.
Imports System.Drawing

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxImages

  ''' <summary>
  ''' Property names do not match the resource names they read, so renaming or replacing a resource
  ''' means editing the matching property here, not just the resource file.
  ''' </summary>
  Public Shared ReadOnly Property Floppy_Disk_Blue_48x48() As Image
    Get
      Return My.Resources.floppy_disk_pe_48x48_32
    End Get
  End Property

  Public Shared ReadOnly Property Folder_Out_48x48() As Image
    Get
      Return My.Resources.folder_document_pe_48x48_32
    End Get
  End Property

  Public Shared ReadOnly Property BX_Programmer_48x48() As Image
    Get
      Return My.Resources.bridalio_programmer_48x48_32
    End Get
  End Property

  Public Shared ReadOnly Property Media_Play_Green_48x48() As Image
    Get
      Return My.Resources.media_play_green_48x48_32
    End Get
  End Property

  Public Shared ReadOnly Property Media_Play_Blue_48x48() As Image
    Get
      Return My.Resources.media_play_pe_48x48
    End Get
  End Property

  Public Shared ReadOnly Property Media_Stop_Blue_48x48() As Image
    Get
      Return My.Resources.media_stop_pe_48x48
    End Get
  End Property

  Public Shared ReadOnly Property Media_Stop_Red_48x48() As Image
    Get
      Return My.Resources.media_stop_red_pe_48x48
    End Get
  End Property

  ''' <summary>
  ''' Nested so chip-related icons are reached as BxImages.Programmer.Name, apart from the general
  ''' 48x48 set.
  ''' </summary>
  Public Class Programmer

    Public Shared ReadOnly Property Chip_24x24() As Image
      Get
        Return My.Resources.chip_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Read_24x24() As Image
      Get
        Return My.Resources.chip_read_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Insert_24x24() As Image
      Get
        Return My.Resources.chip_insert_24x24_32
      End Get
    End Property

    ''' <summary>
    ''' One of two 16x16 images in this class; its 24x24 counterpart sits just above.
    ''' </summary>
    Public Shared ReadOnly Property Chip_Insert_16x16() As Image
      Get
        Return My.Resources.chip_insert_16x16_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Write_24x24() As Image
      Get
        Return My.Resources.chip_write_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Check_24x24() As Image
      Get
        Return My.Resources.chip_check_24x24_32
      End Get
    End Property

    ''' <summary>
    ''' Reads a resource without the chip prefix, unlike most of its siblings.
    ''' </summary>
    Public Shared ReadOnly Property Chip_Empty_Check_24x24() As Image
      Get
        Return My.Resources.empty_check_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Erase_24x24() As Image
      Get
        Return My.Resources.erase_chip_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Signature_Check_24x24() As Image
      Get
        Return My.Resources.signature_check_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Eject_24x24() As Image
      Get
        ' The resource name carries an extra numbered suffix; keep this in step if the resource is
        ' renamed.
        Return My.Resources.chip_eject_24x24_32__2_
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Eject_16x16() As Image
      Get
        Return My.Resources.chip_eject_16x16_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Protect_24x24() As Image
      Get
        Return My.Resources.chip_protect_24x24_32
      End Get
    End Property

    Public Shared ReadOnly Property Chip_Erase_Protection_24x24() As Image
      Get
        Return My.Resources.chip_erase_protection_24x24_32
      End Get
    End Property

  End Class

End Class
End Namespace
