/*
 * Copies the two floats of an 8-byte Vector2f, offset 0 and then offset 4; Module1.cbu steps
 * through arrays of this size.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
[StructLayout(LayoutKind.Sequential, Size = 8)]
internal struct Vector2f
{
	[SpecialName]
	public unsafe static void Assign(Vector2f* target, Vector2f* source)
	{
		*(float*)((byte*)target) = *(float*)((byte*)source);
		*(float*)((byte*)target + 4) = *(float*)((byte*)source + 4);
	}
}
