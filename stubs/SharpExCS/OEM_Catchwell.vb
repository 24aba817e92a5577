' Stand-in for SharpExCS.OEM_Catchwell, the scanner library of the Nautiz handhelds, which is not
' to be had here. Only what 003_LANVAREL calls: SetBeamHold, TrigKeyDownEmu and GetLastBarcode.
' There is no scanner on this machine: barcodes are typed into the program, the beam is never
' fired, and no barcode is ever read.

Namespace Global.SharpExCS

    Public NotInheritable Class OEM_Catchwell

        ' Holds the beam on (True) or lets it go (False); without a scanner there is no beam.
        Public Shared Sub SetBeamHold(ByVal bHold As Boolean)
        End Sub

        ' Acts as a press of the trigger key; without a scanner nothing is read.
        Public Shared Sub TrigKeyDownEmu()
        End Sub

        ' Copies the last barcode read into szBuffer; without a scanner there is none, the buffer stays empty.
        Public Shared Sub GetLastBarcode(ByVal szBuffer As Char())
        End Sub
    End Class

End Namespace
