/*
 * Copies the three floats of a 12-byte Vector3f from source to target; Module1 reads this same
 * layout as the key at byte 12 of map nodes.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[MiscellaneousBits(64)]
[StructLayout(LayoutKind.Sequential, Size = 12)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct Vector3f
{
	[SpecialName]
	public unsafe static void Assign(Vector3f* target, Vector3f* source)
	{
		*(float*)((byte*)target) = *(float*)((byte*)source);
		*(float*)((byte*)target + 4) = *(float*)((byte*)source + 4);
		*(float*)((byte*)target + 8) = *(float*)((byte*)source + 8);
	}
}
