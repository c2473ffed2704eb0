/*
 * Collects low-level helpers of two kinds: numeric routines on raw coordinates (normalising
 * vectors, stepping a voxel line, converting a Cartesian direction to right ascension and
 * declination, integer powers, segment-to-point distance), and container operations that read and
 * write fixed byte offsets in unmanaged structures. The vector helpers share one layout: a leading
 * int word, then first, last and end-of-storage pointers at offsets 12, 16 and 20. Element strides
 * are 4 bytes for pointers, 28 for the String helpers and 48 for the SubDigraph helpers. Iterators
 * are pairs of that leading word and an element or node pointer, and the map comparisons demand
 * the same nonzero leading word on both sides. Tree accessors expose map node links, colour,
 * sentinel flag and value by offset, with the head node reached through offset 24 of the map.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

#pragma warning disable CS0626, CS0809, 0169, 0109, 1591
internal partial class Module1
{
	/// <summary>
	/// Normalises the vector in place by dividing each component by its Euclidean length; a zero
	/// vector has length 0 and is left unchanged instead of becoming NaN. Example: (3, 0, 4) has
	/// length 5 and becomes (0.6, 0, 0.8).
	/// </summary>
	internal unsafe static void vector_unit_3d(double* x1, double* y1, double* z1)
	{
		double y = *y1;
		double x = *x1;
		double z = *z1;
		double d = Math.Sqrt(x * x + y * y + z * z);
		if (d != (0.0))
		{
			*x1 /= d;
			*y1 /= d;
			*z1 /= d;
		}
	}

	/// <summary>
	/// Normalises the first n entries of x in place. When n is zero or negative both loops are
	/// skipped, the sum stays 0 and nothing is written; an all-zero vector is likewise left as is.
	/// </summary>
	internal unsafe static void vector_unit_nd(int n, double* x)
	{
		int i = 0;
		double sum = 0.0;
		if (0 < n)
		{
			do
			{
				double value = x[i];
				sum += value * value;
				i++;
			}
			while (i < n);
		}
		double d = Math.Sqrt(sum);
		if (d != (0.0))
		{
			int j = 0;
			if (0 < n)
			{
				do
				{
					x[j] /= d;
					j++;
				}
				while (j < n);
			}
		}
	}

	/// <summary>
	/// Manhattan distance between two grid points; (0,0,0) and (2,1,0) are 3 apart.
	/// </summary>
	internal static int voxels_dist_l1_3d(int x1, int y1, int z1, int x2, int y2, int z2)
	{
		return Math.Abs(x1 - x2) + Math.Abs(y1 - y2) + Math.Abs(z1 - z2);
	}

	/// <summary>
	/// Writes n voxels from (x1,y1,z1) toward (x2,y2,z2) into x, y and z, which must each hold n
	/// entries. Each step copies the previous voxel and moves exactly one axis by one unit, so
	/// neighbours differ by an L1 distance of 1 and no step is diagonal. The loop ignores the end
	/// point; n alone sets how many voxels are written, and n = 1 writes only the start.
	/// </summary>
	internal unsafe static void voxels_line_3d(int x1, int y1, int z1, int x2, int y2, int z2, int n, int* x, int* y, int* z)
	{
		if (n > 0)
		{
			int dx = x2 - x1;
			// A zero difference on an axis gives a step of +1, as does a positive one.
			int sx = -1;
			if (dx >= 0)
			{
				sx = -sx;
			}
			int dy = y2 - y1;
			int sy = -1;
			if (dy >= 0)
			{
				sy = -sy;
			}
			int dz = z2 - z1;
			int sz = -1;
			if (dz >= 0)
			{
				sz = -sz;
			}
			int ax = Math.Abs(dx);
			int ay = Math.Abs(dy);
			int az = Math.Abs(dz);
			// A negative err1 favours stepping x over y, a negative err2 favours x over z and a
			// negative err3 favours z over y; each move adds twice the other axes' spans to the
			// terms it touches, so the choices balance out over the walk.
			int err1 = ay - ax;
			int err2 = az - ax;
			int err3 = ay - az;
			*x = x1;
			*y = y1;
			*z = z1;
			// Example from (0,0,0) to (2,1,0): ax=2, ay=1, az=0 give err1=-1, err2=-2, err3=1, and
			// the steps go x, y, x to (1,0,0), (1,1,0), (2,1,0), so n = 4, the L1 distance 3 plus
			// one, ends on the target.
			if (1 < n)
			{
				int i = 1;
				int remaining = n - 1;
				do
				{
					x[i] = x[i - 1];
					y[i] = y[i - 1];
					z[i] = z[i - 1];
					// Both x terms negative steps x; err1 negative with err2 not negative, or err1
					// not negative with err3 negative, steps z; otherwise y is stepped.
					if (err1 < 0)
					{
						if (err2 < 0)
						{
							x[i] += sx;
							err1 = ay * 2 + err1;
							err2 = az * 2 + err2;
						}
						else
						{
							z[i] += sz;
							err2 = ax * -2 + err2;
							err3 = ay * 2 + err3;
						}
					}
					else if (err3 < 0)
					{
						z[i] += sz;
						err2 = ax * -2 + err2;
						err3 = ay * 2 + err3;
					}
					else
					{
						y[i] += sy;
						err1 = ax * -2 + err1;
						err3 = az * -2 + err3;
					}
					i++;
					remaining--;
				}
				while (remaining > 0);
			}
		}
	}

	/// <summary>
	/// Converts a Cartesian direction to declination in degrees and right ascension in hours: dec
	/// is asin(z / r) times 180/π, and the atan4(y, x) angle is turned into degrees and divided by
	/// 15. Example: z/r = 0.5 gives dec 30, and an angle of π radians becomes 180 degrees, so ra is
	/// 12.
	/// </summary>
	internal unsafe static void xyz_to_radec(double x, double y, double z, double* ra, double* dec)
	{
		double latitude = Math.Asin(z / Math.Sqrt(x * x + y * y + z * z));
		double longitude;
		// Where the cosine of the latitude is exactly zero, ra is set to 0 without calling atan4.
		if (Math.Cos(latitude) == (0.0))
		{
			longitude = 0.0;
		}
		else
		{
			longitude = atan4(y, x);
		}
		*dec = latitude / Math.PI * 180.0;
		*ra = longitude / Math.PI * 180.0 / 15.0;
	}

	/// <summary>
	/// Reads each Vector3f as three consecutive floats, widens them to double for
	/// line_seg_point_dist_3d and narrows only the final distance back to float.
	/// </summary>
	internal unsafe static float LineSegmentToPointDistance(Vector3f* l1, Vector3f* l2, Vector3f* p)
	{
		float* start = (float*)l1;
		float* end = (float*)l2;
		float* point = (float*)p;
		return (float)line_seg_point_dist_3d(start[0], start[1], start[2], end[0], end[1], end[2], point[0], point[1], point[2]);
	}

	/// <summary>
	/// Raises _X to an integer power by binary exponentiation: the magnitude of _Y is scanned from
	/// its low bit, multiplying power by the current square of _X for each set bit. Example: 3^5
	/// has exponent 101b, so power becomes 3, _X goes to 9 then 81, and the top bit gives 243. A
	/// negative _Y returns the reciprocal, so PowerInt(2, -3) is 0.125, and _Y = 0 returns 1 for
	/// any _X.
	/// </summary>
	internal static double PowerInt(double _X, int _Y)
	{
		uint exponent;
		if (_Y >= 0)
		{
			exponent = (uint)_Y;
		}
		else
		{
			exponent = (uint)(-_Y);
		}
		double power = 1.0;
		while (true)
		{
			unchecked
			{
				if ((exponent & 1U) != 0U)
				{
					power *= _X;
				}
				exponent >>= 1;
				// Testing for zero before squaring skips a square that would never be used, so _X
				// is not pushed toward infinity after the last bit.
				if (exponent == 0U)
				{
					break;
				}
				_X *= _X;
			}
		}
		double result;
		if (_Y < 0)
		{
			result = 1.0 / power;
		}
		else
		{
			result = power;
		}
		return result;
	}

	/// <summary>
	/// Parses with the C runtime atoi on the buffer from byo(val); atoi yields 0 when no number can
	/// be read, so such text is not told apart from "0".
	/// </summary>
	internal unsafe static int StringToInt(std.at* val)
	{
		return atoi(byo(val));
	}

	/// <summary>
	/// atof likewise returns 0.0 for text with no number at its start.
	/// </summary>
	internal unsafe static double StringToDouble(std.at* val)
	{
		return atof(byo(val));
	}

	/// <summary>
	/// Parses at double precision and narrows to float.
	/// </summary>
	internal unsafe static float StringToFloat(std.at* val)
	{
		return (float)atof(byo(val));
	}

	/// <summary>
	/// Frees the block whose address sits in the first pointer field of self; self is neither freed
	/// nor cleared.
	/// </summary>
	internal unsafe static void DeleteOwnedBlock(std.jw* self)
	{
		delete(*(void**)self);
	}

	internal unsafe static void DeleteOwnedBlock(std.jy* self)
	{
		delete(*(void**)self);
	}

	/// <summary>
	/// Builds a begin iterator in result: its first word is zeroed, first is checked not to lie
	/// above last (offsets 12 and 16), then result takes self's leading word and the first pointer.
	/// A reversed pair calls _invalid_parameter_noinfo before the fields are filled.
	/// </summary>
	internal unsafe static std.jr* StringVectorBegin(std.js* self, std.jr* result)
	{
		std.at* first = *(std.at**)((nint)self + 12);
		*(int*)result = 0;
		if (!((nuint)first <= (nuint)(*(std.at**)((nint)self + 16))))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(std.at**)((nint)result + 4) = first;
		return result;
	}

	/// <summary>
	/// End counterpart: same ordering check, but the iterator points at last, one past the final
	/// element.
	/// </summary>
	internal unsafe static std.jr* StringVectorEnd(std.js* self, std.jr* result)
	{
		std.at* last = *(std.at**)((nint)self + 16);
		*(int*)result = 0;
		if (!((nuint)(*(std.at**)((nint)self + 12)) <= (nuint)last))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(std.at**)((nint)result + 4) = last;
		return result;
	}

	/// <summary>
	/// Nulls the first, last and end pointers, then for a nonzero _Capacity allocates that many
	/// 28-byte elements through Allocate on the allocator at offset 8 and sets first and last to
	/// the buffer, so the vector starts empty. A _Capacity of 0 returns false with all three
	/// pointers null.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool BuyStringStorage(std.js* self, uint _Capacity)
	{
		*(int*)((nint)self + 12) = 0;
		*(int*)((nint)self + 16) = 0;
		*(int*)((nint)self + 20) = 0;
		if (_Capacity == 0)
		{
			return false;
		}
		// A capacity above 153391689 calls bnx before any allocation is attempted.
		if (153391689U < _Capacity)
		{
			bnx();
		}
		std.at* buffer = Allocate((std.jv*)((nint)self + 8), _Capacity);
		*(std.at**)((nint)self + 12) = buffer;
		*(std.at**)((nint)self + 16) = buffer;
		*(std.at**)((nint)self + 20) = (std.at*)((int)_Capacity * 28 + (nint)buffer);
		return true;
	}

	/// <summary>
	/// Runs DestroyString over each 28-byte element in [first, last), frees the buffer and nulls
	/// all three pointers. With a null first pointer only the zeroing happens, so a second call
	/// does nothing more.
	/// </summary>
	internal unsafe static void TidyStringVector(std.js* self)
	{
		std.at* first = *(std.at**)((nint)self + 12);
		if (first != null)
		{
			std.at* last = *(std.at**)((nint)self + 16);
			std.at* current = first;
			if (current != last)
			{
				do
				{
					DestroyString(current);
					current = (std.at*)((nint)current + 28);
				}
				while (current != last);
			}
			delete(*(void**)((nint)self + 12));
		}
		*(int*)((nint)self + 12) = 0;
		*(int*)((nint)self + 16) = 0;
		*(int*)((nint)self + 20) = 0;
	}

	/// <summary>
	/// Runs DestroyString over [_First, _Last) in 28-byte steps without freeing storage; _Last must
	/// be a whole number of elements past _First for the != test to stop the loop.
	/// </summary>
	internal unsafe static void DestroyStrings(std.js* self, std.at* _First, std.at* _Last)
	{
		std.at* current = _First;
		if (_First != _Last)
		{
			do
			{
				DestroyString(current);
				current = (std.at*)((nint)current + 28);
			}
			while (current != _Last);
		}
	}

	/// <summary>
	/// Frees _Ptr with delete; the body does not use self or _Count.
	/// </summary>
	internal unsafe static void DeallocateStrings(std.jv* self, std.at* _Ptr, uint _Count)
	{
		delete((void*)_Ptr);
	}

	internal unsafe static void DeallocateInts(std.jx* self, int* _Ptr, uint _Count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// Walks [_First, _Last) from the last element back, passing each destination slot and source
	/// element to cag, and returns the start of the destination range, which ends at _Dest. Two
	/// elements span 56 bytes, so the result is _Dest - 56.
	/// </summary>
	internal unsafe static std.at* CopyStringsBackward(std.at* _First, std.at* _Last, std.at* _Dest)
	{
		std.at* result = (std.at*)((nint)_Dest - ((nint)_Last - (nint)_First) / 28 * 28);
		std.at* current = _Last;
		if (_First != _Last)
		{
			// offset is the fixed byte distance between each source element and its destination
			// slot.
			nint offset = (nint)_Dest - (nint)_Last;
			do
			{
				current = (std.at*)((nint)current - 28);
				cag((std.at*)(offset + (nint)current), current);
			}
			while (current != _First);
		}
		return result;
	}

	/// <summary>
	/// Passes _Ptr and _Val to bxp when _Ptr is not null; a null _Ptr returns at once. If bxp
	/// throws, constructed is still false and the finally block calls the two-argument delete with
	/// the same address twice.
	/// </summary>
	internal unsafe static void ConstructString(std.jv* self, std.at* _Ptr, std.at* _Val)
	{
		void* place = (void*)_Ptr;
		std.at* target = _Ptr;
		bool constructed = false;
		try
		{
			if (_Ptr == null)
			{
				constructed = true;
				return;
			}
			bxp(_Ptr, _Val);
			constructed = true;
		}
		finally
		{
			if (!constructed)
			{
				delete((void*)target, place);
			}
		}
	}

	/// <summary>
	/// Stores *_Val into _Count consecutive 4-byte slots from _Ptr and returns the slot after the
	/// last write; _Count = 3 returns _Ptr + 12 bytes, and 0 writes nothing and returns _Ptr.
	/// </summary>
	internal unsafe static DeformableMeshDisplayList** FillDisplayListPointers(std.db* self, DeformableMeshDisplayList** _Ptr, uint _Count, DeformableMeshDisplayList** _Val)
	{
		DeformableMeshDisplayList** current = _Ptr;
		uint remaining = _Count;
		if (0U < _Count)
		{
			do
			{
				*current = *_Val;
				remaining--;
				current = (DeformableMeshDisplayList**)((nint)current + 4);
			}
			while (remaining > 0U);
		}
		return (DeformableMeshDisplayList**)((int)(_Count * 4U) + (nint)_Ptr);
	}

	/// <summary>
	/// Copies the 4-byte pointers in [_First, _Last) to _Ptr with memmove_s, which allows
	/// overlapping ranges, and returns _Ptr advanced by the copied byte count; an empty range skips
	/// the call.
	/// </summary>
	internal unsafe static DeformableMeshDisplayList** CopyDisplayListPointersInto(std.db* self, DeformableMeshDisplayList** _First, DeformableMeshDisplayList** _Last, DeformableMeshDisplayList** _Ptr)
	{
		uint count = (uint)(int)((nint)_Last - (nint)_First >> 2);
		int byteCount = (int)count * 4;
		nint result = byteCount + (nint)_Ptr;
		if (count > 0U)
		{
			memmove_s(_Ptr, (uint)byteCount, _First, (uint)byteCount);
		}
		return (DeformableMeshDisplayList**)result;
	}

	/// <summary>
	/// Copies [_First, _Last) so that it ends just before _Dest and returns its new start; five
	/// pointers are 20 bytes, giving _Dest - 20. memmove_s keeps overlapping ranges correct.
	/// </summary>
	internal unsafe static DeformableMeshDisplayList** CopyDisplayListPointersBackward(DeformableMeshDisplayList** _First, DeformableMeshDisplayList** _Last, DeformableMeshDisplayList** _Dest)
	{
		int count = (int)((nint)_Last - (nint)_First >> 2);
		int byteCount = count * 4;
		DeformableMeshDisplayList** result = (DeformableMeshDisplayList**)((nint)_Dest - byteCount);
		if (count > 0)
		{
			memmove_s(result, (uint)byteCount, _First, (uint)byteCount);
		}
		return result;
	}

	/// <summary>
	/// Reverses the pointer range in place by swapping inward from both ends. With a, b, c, d:
	/// _Last steps to d and a swaps with d, then b swaps with c and the ends meet. An odd count
	/// leaves the middle element in place, and an empty range returns at once.
	/// </summary>
	internal unsafe static void ReverseDeformableTrianglePointers(std.cx* self, DeformableTriangle** _First, DeformableTriangle** _Last)
	{
		if (_First != _Last)
		{
			do
			{
				_Last = (DeformableTriangle**)((nint)_Last - 4);
				if (_First == _Last)
				{
					break;
				}
				DeformableTriangle* temp = *_First;
				*_First = *_Last;
				*_Last = temp;
				_First = (DeformableTriangle**)((nint)_First + 4);
			}
			while (_First != _Last);
		}
	}

	/// <summary>
	/// Multiplies the three floats by the reciprocal of fScalar, computed in double and narrowed to
	/// float, so results can differ from true division in the last bit; a zero fScalar makes the
	/// reciprocal infinite.
	/// </summary>
	internal unsafe static Vector3f* DivideVector3fInPlace(Vector3f* self, float fScalar)
	{
		float inverse = (float)(1.0 / fScalar);
		*(float*)self = (float)((double)(*(float*)self) * (double)inverse);
		*(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) * (double)inverse);
		*(float*)((nint)self + 8) = (float)((double)(*(float*)((nint)self + 8)) * (double)inverse);
		return self;
	}

	/// <summary>
	/// Compares the six floats at offsets 0 to 20 with ==, so any NaN field makes a value unequal
	/// even to itself, while +0 and -0 count as equal.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool DeformableVertexInfoNotEqual(DeformableVertexInfo* self, DeformableVertexInfo* r)
	{
		return !(*(float*)self == *(float*)r && *(float*)((nint)self + 4) == *(float*)((nint)r + 4) && *(float*)((nint)self + 8) == *(float*)((nint)r + 8) && *(float*)((nint)self + 12) == *(float*)((nint)r + 12) && *(float*)((nint)self + 16) == *(float*)((nint)r + 16) && *(float*)((nint)self + 20) == *(float*)((nint)r + 20));
	}

	/// <summary>
	/// Zeroes float groups at offsets 20, 44, 68 and 80 (six, six, three and six floats), zeroes
	/// the ints at offsets 0 and 4 and sets the int at 104 to -1. Bytes 8 through 19 are left as
	/// they were.
	/// </summary>
	internal unsafe static DigraphNode* InitDigraphNode(DigraphNode* self)
	{
		*(float*)((nint)self + 20) = 0f;
		*(float*)((nint)self + 20 + 4) = 0f;
		*(float*)((nint)self + 20 + 8) = 0f;
		*(float*)((nint)self + 20 + 12) = 0f;
		*(float*)((nint)self + 20 + 12 + 4) = 0f;
		*(float*)((nint)self + 20 + 12 + 8) = 0f;
		*(float*)((nint)self + 44) = 0f;
		*(float*)((nint)self + 44 + 4) = 0f;
		*(float*)((nint)self + 44 + 8) = 0f;
		*(float*)((nint)self + 44 + 12) = 0f;
		*(float*)((nint)self + 44 + 12 + 4) = 0f;
		*(float*)((nint)self + 44 + 12 + 8) = 0f;
		*(float*)((nint)self + 68) = 0f;
		*(float*)((nint)self + 68 + 4) = 0f;
		*(float*)((nint)self + 68 + 8) = 0f;
		*(float*)((nint)self + 80) = 0f;
		*(float*)((nint)self + 80 + 4) = 0f;
		*(float*)((nint)self + 80 + 8) = 0f;
		*(float*)((nint)self + 80 + 12) = 0f;
		*(float*)((nint)self + 80 + 12 + 4) = 0f;
		*(float*)((nint)self + 80 + 12 + 8) = 0f;
		*(int*)((nint)self + 4) = 0;
		*(int*)self = 0;
		*(int*)((nint)self + 104) = -1;
		return self;
	}

	/// <summary>
	/// Zeroes the same six floats that DeformableVertexInfoNotEqual compares.
	/// </summary>
	internal unsafe static DeformableVertexInfo* InitDeformableVertexInfo(DeformableVertexInfo* self)
	{
		*(float*)self = 0f;
		*(float*)((nint)self + 4) = 0f;
		*(float*)((nint)self + 8) = 0f;
		*(float*)((nint)self + 12) = 0f;
		*(float*)((nint)self + 12 + 4) = 0f;
		*(float*)((nint)self + 12 + 8) = 0f;
		return self;
	}

	/// <summary>
	/// Copies six floats from other field by field and returns self.
	/// </summary>
	[SpecialName]
	internal unsafe static BoundingBox* InitBoundingBox(BoundingBox* self, BoundingBox* other)
	{
		*(float*)self = *(float*)other;
		*(float*)((nint)self + 4) = *(float*)((nint)other + 4);
		*(float*)((nint)self + 8) = *(float*)((nint)other + 8);
		*(float*)((nint)self + 12) = *(float*)((nint)other + 12);
		*(float*)((nint)self + 12 + 4) = *(float*)((nint)other + 12 + 4);
		*(float*)((nint)self + 12 + 8) = *(float*)((nint)other + 12 + 8);
		return self;
	}

	/// <summary>
	/// Each field is read before it is written, so self and other may be the same object; returning
	/// self lets assignments chain.
	/// </summary>
	internal unsafe static DeformableVertexInfo* AssignDeformableVertexInfo(DeformableVertexInfo* self, DeformableVertexInfo* other)
	{
		*(float*)self = *(float*)other;
		*(float*)((nint)self + 4) = *(float*)((nint)other + 4);
		*(float*)((nint)self + 8) = *(float*)((nint)other + 8);
		*(float*)((nint)self + 12) = *(float*)((nint)other + 12);
		*(float*)((nint)self + 12 + 4) = *(float*)((nint)other + 12 + 4);
		*(float*)((nint)self + 12 + 8) = *(float*)((nint)other + 12 + 8);
		return self;
	}

	[SpecialName]
	internal unsafe static DeformableVertexInfo* InitDeformableVertexInfo(DeformableVertexInfo* self, DeformableVertexInfo* other)
	{
		*(float*)self = *(float*)other;
		*(float*)((nint)self + 4) = *(float*)((nint)other + 4);
		*(float*)((nint)self + 8) = *(float*)((nint)other + 8);
		*(float*)((nint)self + 12) = *(float*)((nint)other + 12);
		*(float*)((nint)self + 12 + 4) = *(float*)((nint)other + 12 + 4);
		*(float*)((nint)self + 12 + 8) = *(float*)((nint)other + 12 + 8);
		return self;
	}

	/// <summary>
	/// Makes self hold the same pointers as _Right, reusing self's buffer where it can.
	/// Self-assignment does nothing, and an empty _Right clears self through ClearVector.
	/// </summary>
	internal unsafe static std.dd* AssignDigraphNodePointerVector(std.dd* self, std.dd* _Right)
	{
		if (self != _Right)
		{
			DigraphNode** rightFirst = *(DigraphNode***)((nint)_Right + 12);
			DigraphNode** rightLast = *(DigraphNode***)((nint)_Right + 16);
			int count = (int)((nint)rightLast - (nint)rightFirst) >> 2;
			if (count == 0)
			{
				ClearVector(self);
			}
			else
			{
				DigraphNode** first = *(DigraphNode***)((nint)self + 12);
				int size = (int)((nint)(*(DigraphNode***)((nint)self + 16)) - (nint)first) >> 2;
				// When _Right has no more elements than self, they overwrite the front of self and
				// last moves to first + count*4, dropping the rest.
				if ((uint)count <= (uint)size)
				{
					CopyDigraphNodePointers(rightFirst, rightLast, first);
					*(DigraphNode***)((nint)self + 16) = (DigraphNode**)((nint)(count * 4) + (nint)(*(DigraphNode***)((nint)self + 12)));
				}
				else
				{
					int capacity;
					// A null buffer counts as capacity 0, sending any nonempty source to
					// reallocation.
					if (first == null)
					{
						capacity = 0;
					}
					else
					{
						capacity = (int)((nint)(*(DigraphNode***)((nint)self + 20)) - (nint)first) >> 2;
					}
					// When count fits the capacity but exceeds the size, the first size pointers
					// overwrite existing ones and the rest are appended after last. Example: size
					// 2, capacity 5, count 4 copies two, middle is rightFirst + 8, two more are
					// appended and last ends at first + 16.
					if ((uint)count <= (uint)capacity)
					{
						DigraphNode** middle = (DigraphNode**)((nint)(size * 4) + (nint)rightFirst);
						CopyDigraphNodePointers(rightFirst, middle, first);
						*(DigraphNode***)((nint)self + 16) = CopyDigraphNodePointersInto(self, middle, rightLast, *(DigraphNode***)((nint)self + 16));
					}
					else
					{
						// Otherwise the old buffer is freed and storage for exactly count pointers
						// is bought; last is set only when BuyDigraphNodePointerStorage returns
						// true.
						if (first != null)
						{
							delete((void*)first);
						}
						uint newCount = (uint)count;
						if (BuyDigraphNodePointerStorage(self, newCount))
						{
							*(DigraphNode***)((nint)self + 16) = CopyDigraphNodePointersInto(self, rightFirst, rightLast, *(DigraphNode***)((nint)self + 12));
						}
					}
				}
			}
		}
		return self;
	}

	/// <summary>
	/// Returns the address of element _Pos after checking it is below (last - first) / 4; _Pos is
	/// unsigned, so a negative index cannot slip under the check.
	/// </summary>
	internal unsafe static DigraphNode** DigraphNodePointerVectorAt(std.dd* self, uint _Pos)
	{
		DigraphNode** first = *(DigraphNode***)((nint)self + 12);
		if (_Pos >= (uint)((int)((nint)(*(DigraphNode***)((nint)self + 16)) - (nint)first) >> 2))
		{
			_invalid_parameter_noinfo();
		}
		return (DigraphNode**)((int)(_Pos * 4U) + (nint)(*(DigraphNode***)((nint)self + 12)));
	}

	/// <summary>
	/// Same three-way assignment as AssignDigraphNodePointerVector, for edge pointers, with
	/// CopyDigraphEdgePointers and BuyDigraphEdgePointerStorage.
	/// </summary>
	internal unsafe static std.df* AssignDigraphEdgePointerVector(std.df* self, std.df* _Right)
	{
		if (self != _Right)
		{
			DigraphEdge** rightFirst = *(DigraphEdge***)((nint)_Right + 12);
			DigraphEdge** rightLast = *(DigraphEdge***)((nint)_Right + 16);
			int count = (int)((nint)rightLast - (nint)rightFirst) >> 2;
			if (count == 0)
			{
				ClearVector(self);
			}
			else
			{
				DigraphEdge** first = *(DigraphEdge***)((nint)self + 12);
				int size = (int)((nint)(*(DigraphEdge***)((nint)self + 16)) - (nint)first) >> 2;
				if ((uint)count <= (uint)size)
				{
					CopyDigraphEdgePointers(rightFirst, rightLast, first);
					*(DigraphEdge***)((nint)self + 16) = (DigraphEdge**)((nint)(count * 4) + (nint)(*(DigraphEdge***)((nint)self + 12)));
				}
				else
				{
					int capacity;
					if (first == null)
					{
						capacity = 0;
					}
					else
					{
						capacity = (int)((nint)(*(DigraphEdge***)((nint)self + 20)) - (nint)first) >> 2;
					}
					if ((uint)count <= (uint)capacity)
					{
						DigraphEdge** middle = (DigraphEdge**)((nint)(size * 4) + (nint)rightFirst);
						CopyDigraphEdgePointers(rightFirst, middle, first);
						*(DigraphEdge***)((nint)self + 16) = CopyDigraphEdgePointersInto(self, middle, rightLast, *(DigraphEdge***)((nint)self + 16));
					}
					else
					{
						if (first != null)
						{
							delete((void*)first);
						}
						uint newCount = (uint)count;
						if (BuyDigraphEdgePointerStorage(self, newCount))
						{
							*(DigraphEdge***)((nint)self + 16) = CopyDigraphEdgePointersInto(self, rightFirst, rightLast, *(DigraphEdge***)((nint)self + 12));
						}
					}
				}
			}
		}
		return self;
	}

	/// <summary>
	/// Begin iterator for the 48-byte element vector, checked the same way as StringVectorBegin.
	/// </summary>
	internal unsafe static std.kj* SubDigraphVectorBegin(std.ki* self, std.kj* result)
	{
		SubDigraph* first = *(SubDigraph**)((nint)self + 12);
		*(int*)result = 0;
		if (!((nuint)first <= (nuint)(*(SubDigraph**)((nint)self + 16))))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(SubDigraph**)((nint)result + 4) = first;
		return result;
	}

	internal unsafe static std.kj* SubDigraphVectorEnd(std.ki* self, std.kj* result)
	{
		SubDigraph* last = *(SubDigraph**)((nint)self + 16);
		*(int*)result = 0;
		if (!((nuint)(*(SubDigraph**)((nint)self + 12)) <= (nuint)last))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(SubDigraph**)((nint)result + 4) = last;
		return result;
	}

	/// <summary>
	/// The end iterator refers to the head node stored at offset 24 of the map, paired with the
	/// map's leading word; it performs no ordering check.
	/// </summary>
	internal unsafe static std.kb.iterator* FloatMapEnd(std.kb* self, std.kb.iterator* result)
	{
		*(int*)((nint)result + 4) = *(int*)((nint)self + 24);
		*(int*)result = *(int*)self;
		return result;
	}

	/// <summary>
	/// Both iterators must carry the same nonzero leading word or _invalid_parameter_noinfo is
	/// called, so two iterators with leading word 0 still hit the call; the result compares the
	/// node pointers at offset 4.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.kb.const_iterator* self, std.kb.const_iterator* _Right)
	{
		uint container = (uint)(*(int*)self);
		int hasContainer;
		if (container == 0)
		{
			hasContainer = 0;
		}
		else
		{
			hasContainer = 1;
		}
		if (hasContainer == 0 || (int)container != *(int*)_Right)
		{
			_invalid_parameter_noinfo();
		}
		return *(int*)((nint)self + 4) != *(int*)((nint)_Right + 4);
	}

	/// <summary>
	/// Same leading-word check and node-pointer comparison for the other iterator type.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorNotEqual(std.ka* self, std.ka* _Right)
	{
		uint container = (uint)(*(int*)self);
		int hasContainer;
		if (container == 0)
		{
			hasContainer = 0;
		}
		else
		{
			hasContainer = 1;
		}
		if (hasContainer == 0 || (int)container != *(int*)_Right)
		{
			_invalid_parameter_noinfo();
		}
		return *(int*)((nint)self + 4) != *(int*)((nint)_Right + 4);
	}

	/// <summary>
	/// Same bounds check and address arithmetic as DigraphNodePointerVectorAt, for int elements.
	/// </summary>
	internal unsafe static int* IntVectorAt(std.ju* self, uint _Pos)
	{
		int* first = *(int**)((nint)self + 12);
		if (_Pos >= (uint)((int)((nint)(*(int**)((nint)self + 16)) - (nint)first) >> 2))
		{
			_invalid_parameter_noinfo();
		}
		return (int*)((int)(_Pos * 4U) + (nint)(*(int**)((nint)self + 12)));
	}

	internal unsafe static void DeleteOwnedBlock(std.km* self)
	{
		delete(*(void**)self);
	}

	internal unsafe static void DeleteOwnedBlock(std.kn* self)
	{
		delete(*(void**)self);
	}

	internal unsafe static void DeleteOwnedBlock(std.ko* self)
	{
		delete(*(void**)self);
	}

	internal unsafe static std.dh* DigraphNodePointerVectorBegin(std.dd* self, std.dh* result)
	{
		DigraphNode** first = *(DigraphNode***)((nint)self + 12);
		*(int*)result = 0;
		if (!((nuint)first <= (nuint)(*(DigraphNode***)((nint)self + 16))))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(DigraphNode***)((nint)result + 4) = first;
		return result;
	}

	internal unsafe static std.dh* DigraphNodePointerVectorEnd(std.dd* self, std.dh* result)
	{
		DigraphNode** last = *(DigraphNode***)((nint)self + 16);
		*(int*)result = 0;
		if (!((nuint)(*(DigraphNode***)((nint)self + 12)) <= (nuint)last))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(DigraphNode***)((nint)result + 4) = last;
		return result;
	}

	/// <summary>
	/// Same fill as FillDisplayListPointers, for node pointers.
	/// </summary>
	internal unsafe static DigraphNode** FillDigraphNodePointers(std.dd* self, DigraphNode** _Ptr, uint _Count, DigraphNode** _Val)
	{
		DigraphNode** current = _Ptr;
		uint remaining = _Count;
		if (0U < _Count)
		{
			do
			{
				*current = *_Val;
				remaining--;
				current = (DigraphNode**)((nint)current + 4);
			}
			while (remaining > 0U);
		}
		return (DigraphNode**)((int)(_Count * 4U) + (nint)_Ptr);
	}

	internal unsafe static std.di* DigraphEdgePointerVectorBegin(std.df* self, std.di* result)
	{
		DigraphEdge** first = *(DigraphEdge***)((nint)self + 12);
		*(int*)result = 0;
		if (!((nuint)first <= (nuint)(*(DigraphEdge***)((nint)self + 16))))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(DigraphEdge***)((nint)result + 4) = first;
		return result;
	}

	internal unsafe static std.di* DigraphEdgePointerVectorEnd(std.df* self, std.di* result)
	{
		DigraphEdge** last = *(DigraphEdge***)((nint)self + 16);
		*(int*)result = 0;
		if (!((nuint)(*(DigraphEdge***)((nint)self + 12)) <= (nuint)last))
		{
			_invalid_parameter_noinfo();
		}
		*(int*)result = *(int*)self;
		*(DigraphEdge***)((nint)result + 4) = last;
		return result;
	}

	internal unsafe static DigraphEdge** FillDigraphEdgePointers(std.df* self, DigraphEdge** _Ptr, uint _Count, DigraphEdge** _Val)
	{
		DigraphEdge** current = _Ptr;
		uint remaining = _Count;
		if (0U < _Count)
		{
			do
			{
				*current = *_Val;
				remaining--;
				current = (DigraphEdge**)((nint)current + 4);
			}
			while (remaining > 0U);
		}
		return (DigraphEdge**)((int)(_Count * 4U) + (nint)_Ptr);
	}

	/// <summary>
	/// Runs DestroySubDigraph over each 48-byte element, frees the buffer and nulls the first, last
	/// and end pointers; a null first pointer goes straight to the zeroing.
	/// </summary>
	internal unsafe static void TidySubDigraphVector(std.ki* self)
	{
		SubDigraph* first = *(SubDigraph**)((nint)self + 12);
		if (first != null)
		{
			SubDigraph* last = *(SubDigraph**)((nint)self + 16);
			SubDigraph* current = first;
			if (current != last)
			{
				do
				{
					DestroySubDigraph(current);
					current = (SubDigraph*)((nint)current + 48);
				}
				while (current != last);
			}
			delete(*(void**)((nint)self + 12));
		}
		*(int*)((nint)self + 12) = 0;
		*(int*)((nint)self + 16) = 0;
		*(int*)((nint)self + 20) = 0;
	}

	/// <summary>
	/// Node layout used by these accessors: left link at 0, parent at 4, right at 8, value at 12,
	/// colour byte at 20, sentinel byte at 21.
	/// </summary>
	internal unsafe static float* FloatMapNodeValue(std.kp._Node* _Pnode)
	{
		return (float*)((nint)_Pnode + 12);
	}

	/// <summary>
	/// Strict &lt; ordering; a NaN is neither less nor greater than any key, so it counts as
	/// equivalent to every key.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool FloatLess(std.kg* self, float* _Left, float* _Right)
	{
		return *_Left < *_Right;
	}

	/// <summary>
	/// Applies the same leading-word check as IteratorNotEqual and reports whether the node
	/// pointers match.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IteratorEqual(std.kb.const_iterator* self, std.kb.const_iterator* _Right)
	{
		uint container = (uint)(*(int*)self);
		int hasContainer;
		if (container == 0)
		{
			hasContainer = 0;
		}
		else
		{
			hasContainer = 1;
		}
		if (hasContainer == 0 || (int)container != *(int*)_Right)
		{
			_invalid_parameter_noinfo();
		}
		return *(int*)((nint)self + 4) == *(int*)((nint)_Right + 4);
	}

	/// <summary>
	/// Returns the node pointer in the iterator's second word without any check.
	/// </summary>
	internal unsafe static std.kp._Node* FloatMapIteratorNode(std.kb.const_iterator* self)
	{
		return *(std.kp._Node**)((nint)self + 4);
	}

	internal unsafe static std.ko* InitAuxiliaryProxy(std.ko* self, std.ee* _Al)
	{
		void* memory = @new(4U);
		std._Aux_cont* proxy;
		std._Aux_cont* place = (std._Aux_cont*)memory;
		bool constructed = false;
		try
		{
			if (memory != null)
			{
				*(std.ko**)memory = self;
				proxy = (std._Aux_cont*)memory;
				constructed = true;
			}
			else
			{
				proxy = null;
				constructed = true;
			}
		}
		finally
		{
			if (!constructed)
			{
				delete((void*)place, memory);
			}
		}
		*(std._Aux_cont**)self = proxy;
		return self;
	}

	/// <summary>
	/// Runs DestroySubDigraph over [_First, _Last) in 48-byte steps without freeing storage.
	/// </summary>
	internal unsafe static void DestroySubDigraphs(std.ki* self, SubDigraph* _First, SubDigraph* _Last)
	{
		SubDigraph* current = _First;
		if (_First != _Last)
		{
			do
			{
				DestroySubDigraph(current);
				current = (SubDigraph*)((nint)current + 48);
			}
			while (current != _Last);
		}
	}

	internal unsafe static void DeallocateSubDigraphs(std.kl* self, SubDigraph* _Ptr, uint _Count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// The byte at offset 21 is the sentinel flag: nonzero marks the tree's head node. The byte at
	/// offset 20 is returned by FloatMapNodeColor.
	/// </summary>
	internal unsafe static sbyte* FloatMapNodeIsNil(std.kp._Node* _Pnode)
	{
		return (sbyte*)((nint)_Pnode + 21);
	}

	internal unsafe static std.kp._Node** FloatMapNodeLeft(std.kp._Node* _Pnode)
	{
		return (std.kp._Node**)_Pnode;
	}

	internal unsafe static std.kp._Node** FloatMapNodeParent(std.kp._Node* _Pnode)
	{
		return (std.kp._Node**)((nint)_Pnode + 4);
	}

	internal unsafe static std.kp._Node** FloatMapNodeRight(std.kp._Node* _Pnode)
	{
		return (std.kp._Node**)((nint)_Pnode + 8);
	}

	/// <summary>
	/// Returns the address of the head node's offset-8 link, head taken from offset 24 of the map;
	/// writing through it changes the head itself.
	/// </summary>
	internal unsafe static std.kp._Node** FloatMapRightmostSlot(std.kb* self)
	{
		return (std.kp._Node**)((nint)(*(std.kp._Node**)((nint)self + 24)) + 8);
	}

	/// <summary>
	/// Returns a pointer to the first four bytes of _Val, read as the float key.
	/// </summary>
	internal unsafe static float* FloatKey(std.kk* _Val)
	{
		return (float*)_Val;
	}

	internal unsafe static void DeallocateFloatMapNode(std.ks* self, std.kp._Node* _Ptr, uint _Count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// Calls btd on the iterator and returns the same pointer so calls can be chained; bst does the
	/// same through btc.
	/// </summary>
	internal unsafe static std.kb.const_iterator* bss(std.kb.const_iterator* self)
	{
		btd(self);
		return self;
	}

	internal unsafe static std.kb.const_iterator* bst(std.kb.const_iterator* self)
	{
		btc(self);
		return self;
	}

	/// <summary>
	/// Frees _Ptr; _Count and self are not used.
	/// </summary>
	internal unsafe static void bsv(std.kt* self, std.kq._Node* _Ptr, uint _Count)
	{
		delete((void*)_Ptr);
	}

	internal unsafe static sbyte* FloatMapNodeColor(std.kp._Node* _Pnode)
	{
		return (sbyte*)((nint)_Pnode + 20);
	}

	/// <summary>
	/// Returns the address of the head node's offset-4 link.
	/// </summary>
	internal unsafe static std.kp._Node** FloatMapRootSlot(std.kb* self)
	{
		return (std.kp._Node**)((nint)(*(std.kp._Node**)((nint)self + 24)) + 4);
	}

	/// <summary>
	/// Frees every node reachable from _Rootnode whose offset-21 byte is zero: the right subtree is
	/// erased by recursion, then the loop follows the left link, deleting the node it leaves.
	/// Recursion depth grows only with right links, and sentinel nodes are never deleted.
	/// </summary>
	internal unsafe static void EraseFloatMapSubtree(std.kb* self, std.kp._Node* _Rootnode)
	{
		std.kp._Node* node = _Rootnode;
		if (*(sbyte*)((nint)_Rootnode + 21) == 0)
		{
			do
			{
				EraseFloatMapSubtree(self, *(std.kp._Node**)((nint)node + 8));
				// The left link is read before the delete, since the node's memory cannot be read
				// after release.
				node = *(std.kp._Node**)node;
				delete((void*)_Rootnode);
				_Rootnode = node;
			}
			while (*(sbyte*)((nint)node + 21) == 0);
		}
	}

	/// <summary>
	/// Passes the insertion point, the range and a default forward_iterator_tag to bub.
	/// </summary>
	internal unsafe static void InsertDigraphNodePointers(std.dd* self, std.dh _Where, std.de _First, std.de _Last)
	{
		std.forward_iterator_tag tag = default(std.forward_iterator_tag);
		bub(self, _Where, _First, _Last, tag);
	}

	/// <summary>
	/// Copies with memmove_s and returns _Dest advanced by the copied bytes; with no elements _Dest
	/// is returned unchanged.
	/// </summary>
	internal unsafe static DigraphNode** CopyDigraphNodePointers(DigraphNode** _First, DigraphNode** _Last, DigraphNode** _Dest)
	{
		int count = (int)((nint)_Last - (nint)_First >> 2);
		int byteCount = count * 4;
		nint result = byteCount + (nint)_Dest;
		if (count > 0)
		{
			memmove_s(_Dest, (uint)byteCount, _First, (uint)byteCount);
		}
		return (DigraphNode**)result;
	}

	/// <summary>
	/// Same copy as CopyDigraphNodePointers; self is not used.
	/// </summary>
	internal unsafe static DigraphNode** CopyDigraphNodePointersInto(std.dd* self, DigraphNode** _First, DigraphNode** _Last, DigraphNode** _Ptr)
	{
		uint count = (uint)(int)((nint)_Last - (nint)_First >> 2);
		int byteCount = (int)count * 4;
		nint result = byteCount + (nint)_Ptr;
		if (count > 0U)
		{
			memmove_s(_Ptr, (uint)byteCount, _First, (uint)byteCount);
		}
		return (DigraphNode**)result;
	}
}
