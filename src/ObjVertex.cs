/*
 * Copies a 28-byte ObjVertex from source to target: the int at offset 0, three floats at offsets 4
 * to 12, and three more at 16 to 24, so all 28 bytes are overwritten.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
[StructLayout(LayoutKind.Sequential, Size = 28)]
internal struct ObjVertex
{
	[SpecialName]
	public unsafe static void Assign(ObjVertex* target, ObjVertex* source)
	{
		*(int*)((byte*)target) = *(int*)((byte*)source);
		*(float*)((byte*)target + 4) = *(float*)((byte*)source + 4);
		*(float*)((byte*)target + 4 + 4) = *(float*)((byte*)source + 4 + 4);
		*(float*)((byte*)target + 4 + 8) = *(float*)((byte*)source + 4 + 8);
		*(float*)((byte*)target + 16) = *(float*)((byte*)source + 16);
		*(float*)((byte*)target + 16 + 4) = *(float*)((byte*)source + 16 + 4);
		*(float*)((byte*)target + 16 + 8) = *(float*)((byte*)source + 16 + 8);
	}
}
