''' <summary>
''' The interop structures pass to unmanaged memory and come back whole.
''' </summary>
Public Class StructuresTests

    ''' <summary>
    ''' Allocates SizeOf(T) unmanaged bytes and writes the value without freeing old contents, since
    ''' the block is new, then reads it back. DestroyStructure frees memory marshalled for fields
    ''' such as strings, and FreeHGlobal releases the block even on failure.
    ''' </summary>
    Private Shared Function IdaYVuelta(Of T)(ByVal valor As T) As T
        Dim ptr As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(T)))
        Try
            Marshal.StructureToPtr(valor, ptr, False)
            IdaYVuelta = Marshal.PtrToStructure(Of T)(ptr)
            Marshal.DestroyStructure(Of T)(ptr)
        Finally
            Marshal.FreeHGlobal(ptr)
        End Try
    End Function

    <Fact>
    Public Sub EstructurasVanYVuelven()
        Dim par As New Structures.TParametro With {.exterior = "1|0;0;0;10;0", .Hazexterior = "h", .RealExterior = "r",
            .Ninteriores = 2, .interior = "i", .Hazinterior = "hi", .NumCortesinterior = "3", .NumCortesexterior = 4,
            .Cantidad = 5, .Index = 6, .Rotacion = 90, .Centro = "5;5"}
        ' Equal on structures compares field by field, so every string and number must survive the
        ' round trip.
        Assert.Equal(par, IdaYVuelta(par))

        Dim cfg As New Structures.TConfig With {.Orden = True, .Angulo = 45, .DespX = 1.5, .DespY = -2.5, .Sim = True, .Niteraciones = 7}
        Assert.Equal(cfg, IdaYVuelta(cfg))
        ' TConfig must marshal to 32 bytes, with Niteraciones at offset 28.
        Assert.Equal(32, Marshal.SizeOf(GetType(Structures.TConfig)))
        Assert.Equal(New IntPtr(28), Marshal.OffsetOf(GetType(Structures.TConfig), "Niteraciones"))

        Dim ch As New Structures.TChapa With {.Longitud = 3000, .Ancho = 1500}
        Assert.Equal(ch, IdaYVuelta(ch))
        Dim sob As New Structures.TSobrante With {.Cantidad = 3}
        Assert.Equal(sob, IdaYVuelta(sob))
    End Sub

End Class
