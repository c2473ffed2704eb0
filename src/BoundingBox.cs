/*
 * Copies all six floats of the 24-byte BoundingBox from source to target, one 4-byte slot at a
 * time from offset 0 through 20, so both pointers must address 24 usable bytes.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[MiscellaneousBits(64)]
[StructLayout(LayoutKind.Sequential, Size = 24)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct BoundingBox
{
	[SpecialName]
	public unsafe static void Assign(BoundingBox* target, BoundingBox* source)
	{
		*(float*)((byte*)target) = *(float*)((byte*)source);
		*(float*)((byte*)target + 4) = *(float*)((byte*)source + 4);
		*(float*)((byte*)target + 8) = *(float*)((byte*)source + 8);
		*(float*)((byte*)target + 12) = *(float*)((byte*)source + 12);
		*(float*)((byte*)target + 12 + 4) = *(float*)((byte*)source + 12 + 4);
		*(float*)((byte*)target + 12 + 8) = *(float*)((byte*)source + 12 + 8);
	}
}
