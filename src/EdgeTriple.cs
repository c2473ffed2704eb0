using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualC;

#pragma warning disable 1734

[StructLayout(LayoutKind.Sequential, Size = 60)]
[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
internal struct EdgeTriple
{
	/// <summary>
	/// Copy assignment for the 60-byte struct, done by InitEdgeTriple.
	/// </summary>
	[SpecialName]
	public unsafe static void Assign(EdgeTriple* target, EdgeTriple* source)
	{
		Module1.InitEdgeTriple(target, source);
	}
}
