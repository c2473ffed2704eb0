/*
 * Defines a 12-byte struct whose Assign passes target and source unchanged to Module1.InitPoint3,
 * so that method alone decides the result.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
[StructLayout(LayoutKind.Sequential, Size = 12)]
internal struct Point3
{
	/// <summary>
	/// Copy assignment, handed to InitPoint3.
	/// </summary>
	[SpecialName]
	public unsafe static void Assign(Point3* target, Point3* source)
	{
		Module1.InitPoint3(target, source);
	}
}
