/*
 * Native replacement of DX8VB.DLL, the DirectX 8 runtime for Visual Basic, for the Declares in
 * src/dx8vb.vb. Every argument arrives ByRef, as a pointer; a Visual Basic Long is an int64_t.
 * The output may be the same variable as an input, so each result is built before it is written.
 */
#include <stdint.h>
#include <string.h>

typedef struct { unsigned char *Memory; int64_t Length; } VERTEXBUFFER;

/* D3DERR_INVALIDCALL, sign-extended as Visual Basic's literal &H8876086C is. */
#define D3DERR_INVALIDCALL ((int64_t)(int32_t)0x8876086C)

int64_t D3DVertexBuffer8SetData(VERTEXBUFFER *vb, int64_t *offset, int64_t *size, int64_t *flags, void **data)
{
    if (*offset < 0 || *size < 0 || *offset + *size > vb->Length) return D3DERR_INVALIDCALL;
    memcpy(vb->Memory + *offset, *data, (size_t)*size);
    return 0;
}
