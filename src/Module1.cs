/*
 * Low-level helpers that work on raw memory through fixed byte offsets. Vector3f values are three
 * floats at offsets 0, 4 and 8; their arithmetic is done in double and rounded back to float, and
 * similar copies exist for 2-float, integer-point, vertex and box records. Another group builds
 * begin and end iterators over pointer buffers whose first, last and end pointers sit at offsets
 * 12, 16 and 20, and checks iterator pairs before comparing them; bad states go to
 * _invalid_parameter_noinfo. Further helpers reserve, fill and free those buffers, erase map
 * subtrees and order Point3 keys. Pointers are stored as 32-bit int fields and each pointer slot
 * is 4 bytes wide, so every offset and count here relies on that width.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

internal partial class Module1
{
	/// <summary>
	/// Copy-initializes a from rkVector, three floats in all, and returns a so the call can sit
	/// inside a larger expression.
	/// </summary>
	[SpecialName]
	internal unsafe static Vector3f* InitVector3f(Vector3f* a, Vector3f* rkVector)
	{
		*(float*)a = *(float*)rkVector;
		*(float*)((nint)a + 4) = *(float*)((nint)rkVector + 4);
		*(float*)((nint)a + 8) = *(float*)((nint)rkVector + 8);
		return a;
	}

	/// <summary>
	/// Zero-initializes all three components.
	/// </summary>
	internal unsafe static Vector3f* InitVector3f(Vector3f* a)
	{
		*(float*)a = 0f;
		*(float*)((nint)a + 4) = 0f;
		*(float*)((nint)a + 8) = 0f;
		return a;
	}

	/// <summary>
	/// Sets the components from the three arguments in x, y, z order.
	/// </summary>
	internal unsafe static Vector3f* InitVector3f(Vector3f* a, float fX, float fY, float fZ)
	{
		*(float*)a = fX;
		*(float*)((nint)a + 4) = fY;
		*(float*)((nint)a + 8) = fZ;
		return a;
	}

	/// <summary>
	/// Field-for-field copy of the three floats into an existing vector; it returns a so
	/// assignments can be chained.
	/// </summary>
	internal unsafe static Vector3f* AssignVector3f(Vector3f* a, Vector3f* rkVector)
	{
		*(float*)a = *(float*)rkVector;
		*(float*)((nint)a + 4) = *(float*)((nint)rkVector + 4);
		*(float*)((nint)a + 8) = *(float*)((nint)rkVector + 8);
		return a;
	}

	/// <summary>
	/// Writes a + rkVector into b, one component at a time. Example: a = (1,2,3) and rkVector =
	/// (4,5,6) give b = (5,7,9). Each component is read before its own slot is written, so b may be
	/// the same as a or rkVector.
	/// </summary>
	internal unsafe static Vector3f* AddVector3f(Vector3f* a, Vector3f* b, Vector3f* rkVector)
	{
		*(float*)b = (float)((double)(*(float*)rkVector) + (double)(*(float*)a));
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)rkVector + 4)) + (double)(*(float*)((nint)a + 4)));
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)rkVector + 8)) + (double)(*(float*)((nint)a + 8)));
		return b;
	}

	/// <summary>
	/// Writes a - rkVector into b. Example: (5,7,9) - (4,5,6) gives (1,2,3). The operand order
	/// matters here, unlike in the add.
	/// </summary>
	internal unsafe static Vector3f* MinusVector3f(Vector3f* a, Vector3f* b, Vector3f* rkVector)
	{
		*(float*)b = (float)((double)(*(float*)a) - (double)(*(float*)rkVector));
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)a + 4)) - (double)(*(float*)((nint)rkVector + 4)));
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)a + 8)) - (double)(*(float*)((nint)rkVector + 8)));
		return b;
	}

	/// <summary>
	/// This is a component-wise product, not a dot or cross product. Example: (1,2,3) times (4,5,6)
	/// gives (4,10,18).
	/// </summary>
	internal unsafe static Vector3f* MultiplyVector3f(Vector3f* a, Vector3f* b, Vector3f* rhs)
	{
		*(float*)b = (float)((double)(*(float*)rhs) * (double)(*(float*)a));
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)rhs + 4)) * (double)(*(float*)((nint)a + 4)));
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)rhs + 8)) * (double)(*(float*)((nint)a + 8)));
		return b;
	}

	/// <summary>
	/// Divides by multiplying with one reciprocal, so there is a single division for all three
	/// components. Example: (2,4,6) with fScalar 2 gives reciprocal 0.5 and then (1,2,3).
	/// </summary>
	internal unsafe static Vector3f* DivideVector3f(Vector3f* a, Vector3f* b, float fScalar)
	{
		// When fScalar is 0, 1.0 / 0.0 gives infinity in double, so nonzero components become
		// infinite and zero components become NaN.
		float reciprocal = (float)(1.0 / fScalar);
		*(float*)b = (float)((double)(*(float*)a) * (double)reciprocal);
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)a + 4)) * (double)reciprocal);
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)a + 8)) * (double)reciprocal);
		return b;
	}

	/// <summary>
	/// Component-wise division with no zero check. A zero component in rhs yields infinity or NaN
	/// only in that component.
	/// </summary>
	internal unsafe static Vector3f* DivideVector3f(Vector3f* a, Vector3f* b, Vector3f* rhs)
	{
		*(float*)b = (float)((double)(*(float*)a) / (double)(*(float*)rhs));
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)a + 4)) / (double)(*(float*)((nint)rhs + 4)));
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)a + 8)) / (double)(*(float*)((nint)rhs + 8)));
		return b;
	}

	/// <summary>
	/// Writes the negation of a into b. b may equal a because each component depends only on
	/// itself.
	/// </summary>
	internal unsafe static Vector3f* MinusVector3f(Vector3f* a, Vector3f* b)
	{
		*(float*)b = -*(float*)a;
		*(float*)((nint)b + 4) = -*(float*)((nint)a + 4);
		*(float*)((nint)b + 8) = -*(float*)((nint)a + 8);
		return b;
	}

	/// <summary>
	/// Same sum as AddVector3f, but the result overwrites a, and a is returned for chaining.
	/// </summary>
	internal unsafe static Vector3f* AddVector3fInPlace(Vector3f* a, Vector3f* rkVector)
	{
		*(float*)a = (float)((double)(*(float*)rkVector) + (double)(*(float*)a));
		*(float*)((nint)a + 4) = (float)((double)(*(float*)((nint)rkVector + 4)) + (double)(*(float*)((nint)a + 4)));
		*(float*)((nint)a + 8) = (float)((double)(*(float*)((nint)rkVector + 8)) + (double)(*(float*)((nint)a + 8)));
		return a;
	}

	/// <summary>
	/// Same difference as the three-argument MinusVector3f, with the result stored back into a.
	/// </summary>
	internal unsafe static Vector3f* SubtractVector3fInPlace(Vector3f* a, Vector3f* rkVector)
	{
		*(float*)a = (float)((double)(*(float*)a) - (double)(*(float*)rkVector));
		*(float*)((nint)a + 4) = (float)((double)(*(float*)((nint)a + 4)) - (double)(*(float*)((nint)rkVector + 4)));
		*(float*)((nint)a + 8) = (float)((double)(*(float*)((nint)a + 8)) - (double)(*(float*)((nint)rkVector + 8)));
		return a;
	}

	/// <summary>
	/// Writes the cross product a × rkVector into b. Example: (1,0,0) × (0,1,0) gives (0,0,1). The
	/// x slot of b is written before later lines read the x values of a and rkVector, so b must not
	/// be either input.
	/// </summary>
	internal unsafe static Vector3f* CrossVector3f(Vector3f* a, Vector3f* b, Vector3f* rkVector)
	{
		*(float*)b = (float)((double)(*(float*)((nint)rkVector + 8)) * (double)(*(float*)((nint)a + 4)) - (double)(*(float*)((nint)rkVector + 4)) * (double)(*(float*)((nint)a + 8)));
		*(float*)((nint)b + 4) = (float)((double)(*(float*)((nint)a + 8)) * (double)(*(float*)rkVector) - (double)(*(float*)((nint)rkVector + 8)) * (double)(*(float*)a));
		*(float*)((nint)b + 8) = (float)((double)(*(float*)((nint)rkVector + 4)) * (double)(*(float*)a) - (double)(*(float*)((nint)a + 4)) * (double)(*(float*)rkVector));
		return b;
	}

	/// <summary>
	/// Copies the two floats at offsets 0 and 4.
	/// </summary>
	internal unsafe static Vector2f* AssignVector2f(Vector2f* a, Vector2f* rkVector)
	{
		*(float*)a = *(float*)rkVector;
		*(float*)((nint)a + 4) = *(float*)((nint)rkVector + 4);
		return a;
	}

	/// <summary>
	/// Copies three ints. These are integer coordinates, unlike the float vectors above.
	/// </summary>
	internal unsafe static Point3* AssignPoint3(Point3* a, Point3* rkVector)
	{
		*(int*)a = *(int*)rkVector;
		*(int*)((nint)a + 4) = *(int*)((nint)rkVector + 4);
		*(int*)((nint)a + 8) = *(int*)((nint)rkVector + 8);
		return a;
	}

	/// <summary>
	/// Writes the integer difference a - rkVector into b. Example: (5,3,1) - (2,2,2) gives
	/// (3,1,-1).
	/// </summary>
	internal unsafe static Point3* SubtractPoint3(Point3* a, Point3* b, Point3* rkVector)
	{
		// b is run through InitPoint3 first; the three stores that follow then overwrite offsets
		// 0, 4 and 8.
		InitPoint3(b);
		*(int*)b = *(int*)a - *(int*)rkVector;
		*(int*)((nint)b + 4) = *(int*)((nint)a + 4) - *(int*)((nint)rkVector + 4);
		*(int*)((nint)b + 8) = *(int*)((nint)a + 8) - *(int*)((nint)rkVector + 8);
		return b;
	}

	/// <summary>
	/// Copies a 28-byte record made of one int at offset 0 and two float triples at offsets 4 and
	/// 16.
	/// </summary>
	[SpecialName]
	internal unsafe static ObjVertex* InitObjVertex(ObjVertex* a, ObjVertex* b)
	{
		*(int*)a = *(int*)b;
		*(float*)((nint)a + 4) = *(float*)((nint)b + 4);
		*(float*)((nint)a + 4 + 4) = *(float*)((nint)b + 4 + 4);
		*(float*)((nint)a + 4 + 8) = *(float*)((nint)b + 4 + 8);
		*(float*)((nint)a + 16) = *(float*)((nint)b + 16);
		*(float*)((nint)a + 16 + 4) = *(float*)((nint)b + 16 + 4);
		*(float*)((nint)a + 16 + 8) = *(float*)((nint)b + 16 + 8);
		return a;
	}

	internal unsafe static void glVertex(Vector3f* v)
	{
		// Hands the three components to OpenGL's glVertex3f in x, y, z order.
		glVertex3f(*(float*)v, *(float*)((nint)v + 4), *(float*)((nint)v + 8));
	}

	internal unsafe static void glNormal(Vector3f* v)
	{
		// Sets OpenGL's current normal, which applies to vertices issued after this call.
		glNormal3f(*(float*)v, *(float*)((nint)v + 4), *(float*)((nint)v + 8));
	}

	/// <summary>
	/// Always runs DestroyDeformableCell. The object's memory is freed only when bit 0 of b is set, so a caller can
	/// tear down an object without releasing its storage.
	/// </summary>
	internal unsafe static void* DeleteDeformableCell(DeformableCell* a, uint b)
	{
		// Teardown runs first because delete releases the memory that DestroyDeformableCell still
		// works on.
		DestroyDeformableCell(a);
		if ((b & 1u) != 0)
		{
			delete(a);
		}
		// a is returned even when bit 0 was set; in that case it no longer points at live storage.
		return a;
	}

	/// <summary>
	/// Same flag rule as DeleteDeformableCell: DestroyDeformableVertexGroup always runs, and delete happens only when bit 0 is set.
	/// </summary>
	internal unsafe static void* DeleteDeformableVertexGroup(DeformableVertexGroup* a, uint b)
	{
		DestroyDeformableVertexGroup(a);
		if ((b & 1u) != 0)
		{
			delete(a);
		}
		return a;
	}

	/// <summary>
	/// Copies six floats, as two triples at offsets 0 and 12.
	/// </summary>
	internal unsafe static BoundingBox* AssignBoundingBox(BoundingBox* a, BoundingBox* b)
	{
		*(float*)a = *(float*)b;
		*(float*)((nint)a + 4) = *(float*)((nint)b + 4);
		*(float*)((nint)a + 8) = *(float*)((nint)b + 8);
		*(float*)((nint)a + 12) = *(float*)((nint)b + 12);
		*(float*)((nint)a + 12 + 4) = *(float*)((nint)b + 12 + 4);
		*(float*)((nint)a + 12 + 8) = *(float*)((nint)b + 12 + 8);
		return a;
	}

	/// <summary>
	/// Clears two 3-float vectors at offsets 16 and 28 after InitPoint3 sets up the point at offset 4.
	/// </summary>
	internal unsafe static DeformableCellCorner* InitDeformableCellCorner(DeformableCellCorner* a)
	{
		// Offset 0 of the corner is not written here.
		InitPoint3((Point3*)((nint)a + 4));
		*(float*)((nint)a + 16) = 0f;
		*(float*)((nint)a + 16 + 4) = 0f;
		*(float*)((nint)a + 16 + 8) = 0f;
		*(float*)((nint)a + 28) = 0f;
		*(float*)((nint)a + 28 + 4) = 0f;
		*(float*)((nint)a + 28 + 8) = 0f;
		return a;
	}

	/// <summary>
	/// Builds an iterator from the buffer's first pointer at offset 12. The iterator's word 0 is
	/// taken from word 0 of a, and word 1 holds the position. Word 0 is zeroed before the check, so
	/// an iterator is still written if _invalid_parameter_noinfo returns.
	/// </summary>
	internal unsafe static std.cg* CellPointerVectorBegin(std.cl* a, std.cg* b)
	{
		Cell** first = (Cell**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		// The unsigned compare flags a first pointer above the last pointer at offset 16.
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Mirror of CellPointerVectorBegin: it uses the last pointer at offset 16 as the position,
	/// with the same order check.
	/// </summary>
	internal unsafe static std.cg* CellPointerVectorEnd(std.cl* a, std.cg* b)
	{
		Cell** last = (Cell**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	internal unsafe static uint CellPointerVectorSize(std.cl* a)
	{
		// The count is (last - first) / 4. Example: first at 1000 and last at 1012 give 12 bytes,
		// so 3 pointers. This needs last at or above first.
		return (uint)(*(int*)((nint)a + 16) - *(int*)((nint)a + 12) >> 2);
	}

	/// <summary>
	/// Same construction as CellPointerVectorBegin, for ObjSubmesh pointers.
	/// </summary>
	internal unsafe static std.cu* SubmeshPointerVectorBegin(std.ct* a, std.cu* b)
	{
		ObjSubmesh** first = (ObjSubmesh**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for ObjSubmesh pointers.
	/// </summary>
	internal unsafe static std.cu* SubmeshPointerVectorEnd(std.ct* a, std.cu* b)
	{
		ObjSubmesh** last = (ObjSubmesh**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for ObjTriangle pointers.
	/// </summary>
	internal unsafe static std.cw* TrianglePointerVectorBegin(std.cv* a, std.cw* b)
	{
		ObjTriangle** first = (ObjTriangle**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for ObjTriangle pointers.
	/// </summary>
	internal unsafe static std.cw* TrianglePointerVectorEnd(std.cv* a, std.cw* b)
	{
		ObjTriangle** last = (ObjTriangle**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DeformableTriangle pointers.
	/// </summary>
	internal unsafe static std.cy* DeformableTrianglePointerVectorBegin(std.cx* a, std.cy* b)
	{
		DeformableTriangle** first = (DeformableTriangle**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DeformableTriangle pointers.
	/// </summary>
	internal unsafe static std.cy* DeformableTrianglePointerVectorEnd(std.cx* a, std.cy* b)
	{
		DeformableTriangle** last = (DeformableTriangle**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	internal unsafe static uint DeformableTrianglePointerVectorSize(std.cx* a)
	{
		// Same count rule as CellPointerVectorSize: a byte span of 20 bytes gives 5 triangles.
		return (uint)(*(int*)((nint)a + 16) - *(int*)((nint)a + 12) >> 2);
	}
	
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool DeformableTrianglePointerVectorEmpty(std.cx* a) {
		// Masking with -4 clears the low two bits of the byte span, so the result is true only
		// when fewer than 4 bytes separate first and last. A span of 0 gives true and a span of 4
		// gives false.
		return (byte)((*(int*)((nint)a + 16) - *(int*)((nint)a + 12) & -4) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DeformableVertex pointers.
	/// </summary>
	internal unsafe static std.da* DeformableVertexPointerVectorBegin(std.cz* a, std.da* b)
	{
		DeformableVertex** first = (DeformableVertex**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DeformableVertex pointers.
	/// </summary>
	internal unsafe static std.da* DeformableVertexPointerVectorEnd(std.cz* a, std.da* b)
	{
		DeformableVertex** last = (DeformableVertex**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DigraphNode pointers.
	/// </summary>
	internal unsafe static std.de* DigraphNodePointerVectorBegin(std.dd* a, std.de* b)
	{
		DigraphNode** first = (DigraphNode**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DigraphNode pointers.
	/// </summary>
	internal unsafe static std.de* DigraphNodePointerVectorEnd(std.dd* a, std.de* b)
	{
		DigraphNode** last = (DigraphNode**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.dh* a, std.dh* _Right)
	{
		// Word 0 is the value the Begin and End helpers copy from the container, so both iterators
		// must carry the same nonzero word before their positions can be compared.
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		// A zero word in a, or a mismatch with _Right, goes to _invalid_parameter_noinfo. A
		// nonzero match also proves _Right's word is nonzero.
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		// Returns true when the positions in word 1 differ. Equal positions give false, which ends
		// a begin-to-end loop.
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DeformableCell pointers.
	/// </summary>
	internal unsafe static std.dk* DeformableCellPointerVectorBegin(std.dj* a, std.dk* b)
	{
		DeformableCell** first = (DeformableCell**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DeformableCell pointers.
	/// </summary>
	internal unsafe static std.dk* DeformableCellPointerVectorEnd(std.dj* a, std.dk* b)
	{
		DeformableCell** last = (DeformableCell**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DeformableSubmesh pointers.
	/// </summary>
	internal unsafe static std.dm* DeformableSubmeshPointerVectorBegin(std.dl* a, std.dm* b)
	{
		DeformableSubmesh** first = (DeformableSubmesh**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DeformableSubmesh pointers.
	/// </summary>
	internal unsafe static std.dm* DeformableSubmeshPointerVectorEnd(std.dl* a, std.dm* b)
	{
		DeformableSubmesh** last = (DeformableSubmesh**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Builds an iterator positioned at the node pointer stored at offset 24 of the map, with word
	/// 0 copied from the map. Unlike the vector helpers, it does no order check.
	/// </summary>
	internal unsafe static std.cc.iterator* Vector3fMapEnd(std.cc* a, std.cc.iterator* b)
	{
		*(int*)((nint)b + 4) = *(int*)((nint)a + 24);
		*(int*)b = *(int*)a;
		return b;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.bv* a, std.bv* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.bx* a, std.bx* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.bu* a, std.bu* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.dr* a, std.dr* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.bw* a, std.bw* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Runs ays on the iterator in place and returns the same pointer, so the call can be used
	/// inside an expression.
	/// </summary>
	internal unsafe static std.cc.const_iterator* awm(std.cc.const_iterator* a)
	{
		ays(a);
		return a;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload, for map const iterators.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.cc.const_iterator* a, std.cc.const_iterator* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.dt* a, std.dt* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.du* a, std.du* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.ch* a, std.ch* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Same as CellPointerVectorBegin, for DeformableCellFace pointers.
	/// </summary>
	internal unsafe static std.dw* DeformableCellFacePointerVectorBegin(std.dv* a, std.dw* b)
	{
		DeformableCellFace** first = (DeformableCellFace**)(*(int*)((nint)a + 12));
		*(int*)b = 0;
		if ((uint)(void*)first > (uint)(*(int*)((nint)a + 16)))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)first;
		return b;
	}

	/// <summary>
	/// Same as CellPointerVectorEnd, for DeformableCellFace pointers.
	/// </summary>
	internal unsafe static std.dw* DeformableCellFacePointerVectorEnd(std.dv* a, std.dw* b)
	{
		DeformableCellFace** last = (DeformableCellFace**)(*(int*)((nint)a + 16));
		*(int*)b = 0;
		if ((uint)(*(int*)((nint)a + 12)) > (uint)(void*)last)
		{
			_invalid_parameter_noinfo();
		}
		*(int*)b = *(int*)a;
		*(int*)((nint)b + 4) = (int)last;
		return b;
	}

	/// <summary>
	/// Same check-then-compare rule as the std.dh overload.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.ca* a, std.ca* _Right)
	{
		uint proxy = (uint)(*(int*)a);
		int hasProxy;
		if (proxy == 0)
		{
			hasProxy = 0;
		}
		else
		{
			hasProxy = 1;
		}
		if ((byte)hasProxy == 0 || (byte)((proxy == (uint)(*(int*)_Right)) ? 1 : 0) == 0)
		{
			_invalid_parameter_noinfo();
		}
		return (byte)((byte)((*(int*)((nint)a + 4) == *(int*)((nint)_Right + 4)) ? 1 : 0) == 0 ? 1 : 0) != 0;
	}

	/// <summary>
	/// Frees the block whose pointer is stored in word 0. The word is not cleared, so the holder
	/// still contains that pointer afterwards.
	/// </summary>
	internal unsafe static void DeleteOwnedBlock(std.ea* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.ec* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.ed* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.ef* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.eh* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.ej* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.el* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.em* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.en* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.ep* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.er* a)
	{
		delete(*(int*)a);
	}

	internal unsafe static void DeleteOwnedBlock(std.es* a)
	{
		delete(*(int*)a);
	}

	/// <summary>
	/// Orders points lexicographically by x, then y, then z. Example: (1,5,0) against (1,7,-3) ties
	/// on x and returns true because 5 &lt; 7. Equal points return false, so the order is strict.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool Point3Less(std.cf* a, Point3* _Left, Point3* _Right)
	{
		byte isLess;
		int rightY, leftY, rightX;
		int leftX = *(int*)_Left;
		rightX = *(int*)_Right;
		if (leftX < rightX)
		{
			isLess = 1;
		}
		else if (rightX < leftX)
		{
			isLess = 0;
		}
		else
		{
			leftY = *(int*)((nint)_Left + 4);
			rightY = *(int*)((nint)_Right + 4);
			if (leftY < rightY)
			{
				isLess = 1;
			}
			else if (rightY < leftY)
			{
				isLess = 0;
			}
			else
			{
				isLess = (byte)((*(int*)((nint)_Left + 8) < *(int*)((nint)_Right + 8)) ? 1 : 0);
			}
		}
		return isLess != 0;
	}

	/// <summary>
	/// Stores the pointer found at *_Val into each of _Count consecutive 4-byte slots. A count of 0
	/// writes nothing and returns _Ptr.
	/// </summary>
	internal unsafe static DeformableTriangle** FillDeformableTrianglePointers(std.cx* a, DeformableTriangle** _Ptr, uint _Count, DeformableTriangle** _Val)
	{
		DeformableTriangle** cursor;
		uint remaining = _Count;
		cursor = _Ptr;
		if (0u < _Count)
		{
			do
			{
				*(int*)cursor = *(int*)_Val;
				remaining = remaining - 1u;
				cursor = (DeformableTriangle**)((nint)cursor + 4);
			}
			while (remaining > 0u);
		}
		// The return value is one past the last filled slot and is computed from _Count. Example:
		// a count of 3 returns _Ptr + 12, which is where the cursor ends.
		return (DeformableTriangle**)((int)(_Count * 4) + (nint)_Ptr);
	}

	/// <summary>
	/// The first, last and end pointers are nulled before anything else, so a zero capacity returns
	/// false and leaves an empty buffer.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool BuyDigraphNodePointerStorage(std.dd* a, uint _Capacity)
	{
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
		*(int*)((nint)a + 20) = 0;
		bool result;
		if (_Capacity == 0)
		{
			result = false;
		}
		else
		{
			// The largest accepted capacity times 4 is 4294967292, which still fits in 32 bits.
			// Larger values go to azp before Allocate is asked for memory.
			if (_Capacity > 1073741823)
			{
				azp();
			}
			// Allocation goes through the member at offset 8. The buffer starts empty: with
			// capacity 10, first and last are both the buffer and end is buffer + 40.
			DigraphNode** buffer = (DigraphNode**)Allocate((std.ee*)((nint)a + 8), _Capacity);
			*(int*)((nint)a + 12) = (int)buffer;
			*(int*)((nint)a + 16) = (int)buffer;
			*(int*)((nint)a + 20) = (int)((int)_Capacity * 4 + (nint)buffer);
			result = true;
		}
		return result;
	}

	/// <summary>
	/// Frees only the pointer buffer, not the nodes it points to, and then nulls all three
	/// pointers. Calling it again just rezeroes them.
	/// </summary>
	internal unsafe static void TidyDigraphNodePointerVector(std.dd* a)
	{
		uint buffer = (uint)(*(int*)((nint)a + 12));
		if (buffer != 0)
		{
			delete(buffer);
		}
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
		*(int*)((nint)a + 20) = 0;
	}

	/// <summary>
	/// Same layout rule as BuyDigraphNodePointerStorage, for edge pointers. The pointers are zeroed first and the method
	/// returns false for zero capacity.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool BuyDigraphEdgePointerStorage(std.df* a, uint _Capacity)
	{
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
		*(int*)((nint)a + 20) = 0;
		bool result;
		if (_Capacity == 0)
		{
			result = false;
		}
		else
		{
			// Same size limit as in BuyDigraphNodePointerStorage. azs is reached before Allocate is asked for memory.
			if (_Capacity > 1073741823)
			{
				azs();
			}
			DigraphEdge** buffer = (DigraphEdge**)Allocate((std.eg*)((nint)a + 8), _Capacity);
			*(int*)((nint)a + 12) = (int)buffer;
			*(int*)((nint)a + 16) = (int)buffer;
			*(int*)((nint)a + 20) = (int)((int)_Capacity * 4 + (nint)buffer);
			result = true;
		}
		return result;
	}

	/// <summary>
	/// Same release rule as TidyDigraphNodePointerVector: a second call finds a null buffer and only rezeroes.
	/// </summary>
	internal unsafe static void TidyDigraphEdgePointerVector(std.df* a)
	{
		uint buffer = (uint)(*(int*)((nint)a + 12));
		if (buffer != 0)
		{
			delete(buffer);
		}
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
		*(int*)((nint)a + 20) = 0;
	}

	/// <summary>
	/// Same fill rule as FillDeformableTrianglePointers, for cell pointers.
	/// </summary>
	internal unsafe static DeformableCell** FillDeformableCellPointers(std.dj* a, DeformableCell** _Ptr, uint _Count, DeformableCell** _Val)
	{
		DeformableCell** cursor;
		uint remaining = _Count;
		cursor = _Ptr;
		if (0u < _Count)
		{
			do
			{
				*(int*)cursor = *(int*)_Val;
				remaining = remaining - 1u;
				cursor = (DeformableCell**)((nint)cursor + 4);
			}
			while (remaining > 0u);
		}
		return (DeformableCell**)((int)(_Count * 4) + (nint)_Ptr);
	}

	/// <summary>
	/// Same fill rule as FillDeformableTrianglePointers, for submesh pointers.
	/// </summary>
	internal unsafe static DeformableSubmesh** FillDeformableSubmeshPointers(std.dl* a, DeformableSubmesh** _Ptr, uint _Count, DeformableSubmesh** _Val)
	{
		DeformableSubmesh** cursor;
		uint remaining = _Count;
		cursor = _Ptr;
		if (0u < _Count)
		{
			do
			{
				*(int*)cursor = *(int*)_Val;
				remaining = remaining - 1u;
				cursor = (DeformableSubmesh**)((nint)cursor + 4);
			}
			while (remaining > 0u);
		}
		return (DeformableSubmesh**)((int)(_Count * 4) + (nint)_Ptr);
	}

	/// <summary>
	/// A nonzero byte at offset 29 marks a node at which erasing stops. The link at offset 8 is
	/// erased recursively, while the chain through offset 0 is walked in the loop, so recursion
	/// depth follows only the offset-8 links.
	/// </summary>
	internal unsafe static void EraseVector3fMapSubtree(std.cc* a, std.et._Node* _Rootnode)
	{
		std.et._Node* node = _Rootnode;
		if (*(sbyte*)((nint)_Rootnode + 29) == 0)
		{
			do
			{
				EraseVector3fMapSubtree(a, *(std.et._Node**)((nint)node + 8));
				// The next node is read before delete frees the current one; reading it afterwards
				// would touch released memory.
				node = *(std.et._Node**)node;
				delete(_Rootnode);
				_Rootnode = node;
			}
			while (*(sbyte*)((nint)node + 29) == 0);
		}
	}

	/// <summary>
	/// Returns the address of the field at offset 8 of the node stored at offset 24 of the map, so
	/// callers can read or replace that link.
	/// </summary>
	internal unsafe static std.et._Node** Vector3fMapRightmostSlot(std.cc* a)
	{
		return (std.et._Node**)(*(int*)((nint)a + 24) + 8);
	}

	/// <summary>
	/// Same as Vector3fMapRightmostSlot, but for the field at offset 4 of that node.
	/// </summary>
	internal unsafe static std.et._Node** Vector3fMapRootSlot(std.cc* a)
	{
		return (std.et._Node**)(*(int*)((nint)a + 24) + 4);
	}

	/// <summary>
	/// Each Digraph in the range is handed to DestroyDigraph before the block itself is freed. A null first
	/// pointer skips both steps, and the pointers are zeroed either way.
	/// </summary>
	internal unsafe static void TidyDigraphVector(std.dn* a)
	{
		uint first = (uint)(*(int*)((nint)a + 12));
		if (first != 0)
		{
			Digraph* end = (Digraph*)(*(int*)((nint)a + 16));
			// Each Digraph is 48 bytes. Example: first at 1000 and end at 1096 destroy two
			// digraphs.
			for (Digraph* current = (Digraph*)first; current != end; current = (Digraph*)((nint)current + 48))
			{
				DestroyDigraph(current);
			}
			// The block is released only after every element has been destroyed. It is freed
			// through the same pointer that was read into first.
			delete(*(int*)((nint)a + 12));
		}
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
		*(int*)((nint)a + 20) = 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool StringLess(std.ev* a, std.at* _Left, std.at* _Right)
	{
		// The result comes directly from bya, called with the operands in the same order.
		return bya(_Left, _Right);
	}
}
