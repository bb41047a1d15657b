Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class Images
        
        Friend Shared ReadOnly Property BigEndian16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BigEndian16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BX32P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BX32P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property byteorder_greyed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("byteorder_greyed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property byteorder_hilo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("byteorder_hilo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property byteorder_lohi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("byteorder_lohi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property check24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cpu241() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cpu241", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cube_Molecule16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cube_Molecule16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disk_blue40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disk_blue40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disk_blue48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disk_blue48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property export24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("export24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Factory16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Factory16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property flash16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("flash16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property flash32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("flash32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gear_view16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gear_view16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_CheckEmpty24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_CheckEmpty24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_CheckSignature24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_CheckSignature24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Chip24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Chip24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Erase24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Erase24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_InsertChip24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_InsertChip24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Program24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Program24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Protect24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Protect24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Read24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Read24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_Remove24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_Remove24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_UnprotectChip24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_UnprotectChip24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IC_VerifyChip24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IC_VerifyChip24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property import_yellow24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("import_yellow24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property import24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("import24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LittleEndian16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LittleEndian16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property media_play_highlighted24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_play_highlighted24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property media_play24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_play24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property media_play40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_play40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property media_stop_red40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_stop_red40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property media_stop40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_stop40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin28() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin28", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket32Pin8_B() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket32Pin8_B", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin28() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin28", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket40Pin8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket40Pin8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin18() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin18", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin28() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin28", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin40", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin42() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin42", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin44() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin44", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Socket48Pin8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Socket48Pin8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
    End Class
End Namespace
