''' <summary>
''' Checks that SetData copies bytes into the buffer's native memory at a byte offset, and that
''' rejected ranges return the same nonzero code without writing.
''' </summary>
Public Class VertexBufferTests

    <Fact>
    Public Sub SetDataCopiesAtOffsetAndRefusesWhatPassesTheBuffer()
        Dim buffer As Direct3DVertexBuffer8
        buffer.Length = 8
        buffer.Memory = Marshal.AllocHGlobal(8)
        ' Zeroing first makes any stray write show in the final compare.
        Marshal.Copy(New Byte(7) {}, 0, buffer.Memory, 8)
        Dim data As IntPtr = Marshal.AllocHGlobal(3)
        Marshal.Copy(New Byte() {1, 2, 3}, 0, data, 3)

        ' 5 + 3 ends exactly at the 8-byte end; 6 + 3 overruns by one.
        Assert.Equal(0L, D3DAUX.D3DVertexBuffer8SetData(buffer, 5L, 3L, 0L, data))
        Assert.Equal(&H8876086C, D3DAUX.D3DVertexBuffer8SetData(buffer, 6L, 3L, 0L, data))
        Assert.Equal(&H8876086C, D3DAUX.D3DVertexBuffer8SetData(buffer, -1L, 3L, 0L, data))
        Assert.Equal(&H8876086C, D3DAUX.D3DVertexBuffer8SetData(buffer, 0L, -1L, 0L, data))

        Dim bytes(7) As Byte
        Marshal.Copy(buffer.Memory, bytes, 0, 8)
        Assert.Equal(New Byte() {0, 0, 0, 0, 0, 1, 2, 3}, bytes)
        Marshal.FreeHGlobal(buffer.Memory)
        Marshal.FreeHGlobal(data)
    End Sub

End Class
