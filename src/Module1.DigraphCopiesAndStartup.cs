/*
 * Provides raw-memory helpers over ranges of 4-byte pointer or int slots and 48-byte SubDigraph
 * records: memmove_s block copies forward and backward, fills, an in-place reversal and
 * record-wise assignment, plus geometry tests and an OpenGL display-list build. Forward copies
 * return one past the last slot written, and backward copies return the new first slot. The
 * startup half keeps a GCHandle message holder naming the current load step, a load counter arf, a
 * reference-counted shared object that gates the exit-callback tables, and the flags arc, are and
 * ari. InitializeModule counts a load before bwp, and OnDomainUnload or CleanupAfterFailedLoad
 * undo that count, running bws on the last decrement.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Threading;
using o;

#pragma warning disable 1734

internal partial class Module1
{
	internal unsafe static DigraphEdge** CopyDigraphEdgePointers(DigraphEdge** _First, DigraphEdge** _Last, DigraphEdge** _Dest)
	{
		// Shifting the byte distance right by two counts 4-byte slots: a 12-byte span gives 3 and
		// 12 bytes are copied, while an empty range copies nothing and returns _Dest.
		int count = (int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = count * 4;
		nint end = byteCount + (nint)_Dest;
		if (count > 0)
		{
			Module1.memmove_s((void*)_Dest, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (DigraphEdge**)end;
	}
	/// <summary>
	/// Same forward copy as CopyDigraphEdgePointers, used by a container; the container argument is never read.
	/// </summary>
	internal unsafe static DigraphEdge** CopyDigraphEdgePointersInto(std.df* container, DigraphEdge** _First, DigraphEdge** _Last, DigraphEdge** _Ptr)
	{
		uint count = (uint)(int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = (int)count * 4;
		nint end = byteCount + (nint)_Ptr;
		if (count > 0u)
		{
			Module1.memmove_s((void*)_Ptr, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (DigraphEdge**)end;
	}
	/// <summary>
	/// Copies node pointers bytewise exactly as CopyDigraphEdgePointersInto copies edge pointers;
	/// the container is not read, and source slots outside any overlap keep their values.
	/// </summary>
	internal unsafe static DigraphNode** MoveDigraphNodePointersInto(std.dd* container, DigraphNode** _First, DigraphNode** _Last, DigraphNode** _Ptr)
	{
		uint count = (uint)(int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = (int)count * 4;
		nint end = byteCount + (nint)_Ptr;
		if (count > 0u)
		{
			Module1.memmove_s((void*)_Ptr, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (DigraphNode**)end;
	}
	/// <summary>
	/// Places the range so that it ends at _Dest and returns its new start: 3 pointers with _Dest
	/// 40 bytes into an array land in bytes 28 to 39, giving byte 28. memmove_s handles overlap, so
	/// no back-to-front loop is needed.
	/// </summary>
	internal unsafe static DigraphNode** CopyDigraphNodePointersBackward(DigraphNode** _First, DigraphNode** _Last, DigraphNode** _Dest)
	{
		int count = (int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = count * 4;
		DigraphNode** start = (DigraphNode**)((byte*)_Dest - byteCount);
		if (count > 0)
		{
			Module1.memmove_s((void*)start, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return start;
	}
	/// <summary>
	/// Edge-pointer form of MoveDigraphNodePointersInto, with the container unused.
	/// </summary>
	internal unsafe static DigraphEdge** MoveDigraphEdgePointersInto(std.df* container, DigraphEdge** _First, DigraphEdge** _Last, DigraphEdge** _Ptr)
	{
		uint count = (uint)(int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = (int)count * 4;
		nint end = byteCount + (nint)_Ptr;
		if (count > 0u)
		{
			Module1.memmove_s((void*)_Ptr, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (DigraphEdge**)end;
	}
	/// <summary>
	/// Edge-pointer form of CopyDigraphNodePointersBackward; the result is _Dest minus the range's
	/// byte length.
	/// </summary>
	internal unsafe static DigraphEdge** CopyDigraphEdgePointersBackward(DigraphEdge** _First, DigraphEdge** _Last, DigraphEdge** _Dest)
	{
		int count = (int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = count * 4;
		DigraphEdge** start = (DigraphEdge**)((byte*)_Dest - byteCount);
		if (count > 0)
		{
			Module1.memmove_s((void*)start, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return start;
	}
	/// <summary>
	/// Assigns *_Val to every 48-byte record in the range through its two halves: bytes 0 to 23 via
	/// AssignDigraphNodePointerVector and bytes 24 to 47 via AssignDigraphEdgePointerVector. An
	/// empty range does nothing.
	/// </summary>
	internal unsafe static void FillSubDigraphs(SubDigraph* _First, SubDigraph* _Last, SubDigraph* _Val)
	{
		SubDigraph* current = _First;
		if (_First != _Last)
		{
			SubDigraph* valueEdges = (SubDigraph*)((byte*)_Val + 24);
			do
			{
				Module1.AssignDigraphNodePointerVector((std.dd*)current, (std.dd*)_Val);
				Module1.AssignDigraphEdgePointerVector((std.df*)((byte*)current + 24), (std.df*)valueEdges);
				// Steps one whole record, so the range length must be a multiple of 48, or current
				// never equals _Last.
				current = (SubDigraph*)((byte*)current + 48);
			}
			while (current != _Last);
		}
	}
	/// <summary>
	/// Assigns records front to back and returns one past the last destination record; the three
	/// tag parameters are not read. A 96-byte span is 2 records, so the result is _Dest plus 96.
	/// </summary>
	internal unsafe static SubDigraph* CopySubDigraphs(SubDigraph* _First, SubDigraph* _Last, SubDigraph* _Dest, std.random_access_iterator_tag iteratorCategory, std._Nonscalar_ptr_iterator_tag pointerCategory, std._Range_checked_iterator_tag rangeChecked)
	{
		SubDigraph* result = (SubDigraph*)((byte*)_Dest + ((byte*)_Last - (byte*)_First) / 48 * 48);
		SubDigraph* current = _First;
		if (_First != _Last)
		{
			// The fixed source-to-destination distance makes each target current plus offset.
			// Going front to back, a destination starting inside the source after _First is
			// overwritten before it is read; CopySubDigraphsBackward suits that case.
			nint offset = (nint)((byte*)_Dest - (byte*)_First);
			do
			{
				Module1.AssignDigraphNodePointerVector((std.dd*)((byte*)current + offset), (std.dd*)current);
				SubDigraph* edges = (SubDigraph*)((byte*)current + 24);
				Module1.AssignDigraphEdgePointerVector((std.df*)((byte*)edges + offset), (std.df*)edges);
				current = (SubDigraph*)((byte*)current + 48);
			}
			while (current != _Last);
		}
		return result;
	}
	/// <summary>
	/// Swaps from both ends toward the middle, and the container is not read: [a,b,c] becomes
	/// [c,b,a] after one swap, with b untouched.
	/// </summary>
	internal unsafe static void ReverseDigraphNodePointers(std.dd* container, DigraphNode** _First, DigraphNode** _Last)
	{
		if (_First != _Last)
		{
			do
			{
				_Last = (DigraphNode**)((byte*)_Last - 4);
				// _Last steps back first because it starts one past the end. Meeting here ends an
				// odd-length range, and even lengths stop at the loop test.
				if (_First == _Last)
				{
					break;
				}
				DigraphNode* node = *_First;
				*_First = *_Last;
				*_Last = node;
				_First = (DigraphNode**)((byte*)_First + 4);
			}
			while (_First != _Last);
		}
	}
	/// <summary>
	/// Assigns from the last record back to the first, so the copy ends at _Dest and its start,
	/// _Dest minus the whole-record length, is returned. This order lets the destination overlap
	/// the source further along the same array. Tags are not read.
	/// </summary>
	internal unsafe static SubDigraph* CopySubDigraphsBackward(SubDigraph* _First, SubDigraph* _Last, SubDigraph* _Dest, std.random_access_iterator_tag iteratorCategory, std._Nonscalar_ptr_iterator_tag pointerCategory, std._Range_checked_iterator_tag rangeChecked)
	{
		SubDigraph* result = (SubDigraph*)((byte*)_Dest - ((byte*)_Last - (byte*)_First) / 48 * 48);
		SubDigraph* current = _Last;
		if (_First != _Last)
		{
			nint offset = (nint)((byte*)_Dest - (byte*)_Last);
			do
			{
				current = (SubDigraph*)((byte*)current - 48);
				Module1.AssignDigraphNodePointerVector((std.dd*)((byte*)current + offset), (std.dd*)current);
				SubDigraph* edges = (SubDigraph*)((byte*)current + 24);
				Module1.AssignDigraphEdgePointerVector((std.df*)((byte*)edges + offset), (std.df*)edges);
			}
			while (current != _First);
		}
		return result;
	}
	/// <summary>
	/// Picks the face pointer toward neighbor by comparing the ints at offsets 4, 8 and 12 of both
	/// cells: a difference of +1 or -1 in the first selects offset 40 or 44, in the second 48 or
	/// 52, and +1 in the third 56, with anything else falling to 60. Cell (2,5,7) and neighbor
	/// (2,4,7) match cellY - 1, which gives 52. The tests run in order, so the earliest matching
	/// coordinate wins.
	/// </summary>
	internal unsafe static DeformableCellFace* CellFaceToward(DeformableCell* cell, DeformableCell* neighbor)
	{
		int neighborX = *(int*)((byte*)neighbor + 4);
		int cellX = *(int*)((byte*)cell + 4);
		if (neighborX == cellX + 1)
		{
			return *(DeformableCellFace**)((byte*)cell + 40);
		}
		if (neighborX == cellX - 1)
		{
			return *(DeformableCellFace**)((byte*)cell + 44);
		}
		int cellY = *(int*)((byte*)cell + 8);
		int neighborY = *(int*)((byte*)neighbor + 8);
		if (neighborY == cellY + 1)
		{
			return *(DeformableCellFace**)((byte*)cell + 48);
		}
		if (neighborY == cellY - 1)
		{
			return *(DeformableCellFace**)((byte*)cell + 52);
		}
		if (*(int*)((byte*)neighbor + 12) == *(int*)((byte*)cell + 12) + 1)
		{
			return *(DeformableCellFace**)((byte*)cell + 56);
		}
		return *(DeformableCellFace**)((byte*)cell + 60);
	}
	/// <summary>
	/// Zeroes 27 floats in bytes 12 to 107 and 120 to 131, leaves bytes 0 to 11 and 108 to 119 as
	/// they were, and returns the same pointer.
	/// </summary>
	internal unsafe static DeformableTriangle* InitDeformableTriangle(DeformableTriangle* triangle)
	{
		*(float*)((byte*)triangle + 12) = 0f;
		*(float*)((byte*)triangle + 12 + 4) = 0f;
		*(float*)((byte*)triangle + 12 + 8) = 0f;
		*(float*)((byte*)triangle + 12 + 12) = 0f;
		*(float*)((byte*)triangle + 12 + 12 + 4) = 0f;
		*(float*)((byte*)triangle + 12 + 12 + 8) = 0f;
		*(float*)((byte*)triangle + 12 + 24) = 0f;
		*(float*)((byte*)triangle + 12 + 28) = 0f;
		*(float*)((byte*)triangle + 12 + 32) = 0f;
		*(float*)((byte*)triangle + 12 + 36) = 0f;
		*(float*)((byte*)triangle + 12 + 36 + 4) = 0f;
		*(float*)((byte*)triangle + 12 + 36 + 8) = 0f;
		*(float*)((byte*)triangle + 12 + 48) = 0f;
		*(float*)((byte*)triangle + 12 + 52) = 0f;
		*(float*)((byte*)triangle + 12 + 56) = 0f;
		*(float*)((byte*)triangle + 12 + 60) = 0f;
		*(float*)((byte*)triangle + 12 + 60 + 4) = 0f;
		*(float*)((byte*)triangle + 12 + 60 + 8) = 0f;
		*(float*)((byte*)triangle + 84) = 0f;
		*(float*)((byte*)triangle + 84 + 4) = 0f;
		*(float*)((byte*)triangle + 84 + 8) = 0f;
		*(float*)((byte*)triangle + 84 + 12) = 0f;
		*(float*)((byte*)triangle + 84 + 16) = 0f;
		*(float*)((byte*)triangle + 84 + 20) = 0f;
		*(float*)((byte*)triangle + 120) = 0f;
		*(float*)((byte*)triangle + 120 + 4) = 0f;
		*(float*)((byte*)triangle + 120 + 8) = 0f;
		return triangle;
	}
	/// <summary>
	/// Stores *_Val, read again for each slot, into _Count slots from _Ptr and returns _Ptr plus
	/// _Count slots; the container is unused. A count of 0 writes nothing and returns _Ptr.
	/// </summary>
	internal unsafe static DeformableVertex** FillDeformableVertexPointers(std.cz* container, DeformableVertex** _Ptr, uint _Count, DeformableVertex** _Val)
	{
		uint remaining = _Count;
		DeformableVertex** position = _Ptr;
		if (0u < _Count)
		{
			do
			{
				*position = *_Val;
				remaining--;
				position = (DeformableVertex**)((byte*)position + 4);
			}
			while (remaining > 0u);
		}
		return (DeformableVertex**)((int)(_Count * 4u) + (nint)_Ptr);
	}
	/// <summary>
	/// Bytes 0 to 11 hold the three links that InitVector3fMapNode writes, so the key starts at
	/// byte 12.
	/// </summary>
	internal unsafe static Vector3f* Vector3fMapNodeKey(std.et._Node* _Pnode)
	{
		return (Vector3f*)((byte*)_Pnode + 12);
	}
	internal unsafe static Vector3f* Vector3fKey(std.ds* _Val)
	{
		return (Vector3f*)_Val;
	}
	/// <summary>
	/// Runs bvc on the iterator and returns the same pointer.
	/// </summary>
	internal unsafe static std.cc.const_iterator* bvb(std.cc.const_iterator* iterator)
	{
		Module1.bvc(iterator);
		return iterator;
	}
	/// <summary>
	/// Fills the node in place: _Larg, _Parg and _Rarg go to offsets 0, 4 and 8, the 16-byte value
	/// of three floats and an int goes to offset 12, _Carg goes to byte 28, and byte 29 is zeroed.
	/// </summary>
	internal unsafe static std.et._Node* InitVector3fMapNode(std.et._Node* node, std.et._Node* _Larg, std.et._Node* _Parg, std.et._Node* _Rarg, std.ds* _Val, sbyte _Carg)
	{
		*(std.et._Node**)node = _Larg;
		*(std.et._Node**)((byte*)node + 4) = _Parg;
		*(std.et._Node**)((byte*)node + 8) = _Rarg;
		*(float*)((byte*)node + 12) = *(float*)_Val;
		*(float*)((byte*)node + 12 + 4) = *(float*)((byte*)_Val + 4);
		*(float*)((byte*)node + 12 + 8) = *(float*)((byte*)_Val + 8);
		*(int*)((byte*)node + 12 + 12) = *(int*)((byte*)_Val + 12);
		*(sbyte*)((byte*)node + 28) = _Carg;
		*(sbyte*)((byte*)node + 29) = 0;
		return node;
	}
	/// <summary>
	/// Forward copy with the same arithmetic as CopyDigraphEdgePointers.
	/// </summary>
	internal unsafe static DeformableVertex** CopyDeformableVertexPointersInto(std.cz* container, DeformableVertex** _First, DeformableVertex** _Last, DeformableVertex** _Ptr)
	{
		uint count = (uint)(int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = (int)count * 4;
		nint end = byteCount + (nint)_Ptr;
		if (count > 0u)
		{
			Module1.memmove_s((void*)_Ptr, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (DeformableVertex**)end;
	}
	internal unsafe static DeformableVertex** CopyDeformableVertexPointersBackward(DeformableVertex** _First, DeformableVertex** _Last, DeformableVertex** _Dest)
	{
		int count = (int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = count * 4;
		DeformableVertex** start = (DeformableVertex**)((byte*)_Dest - byteCount);
		if (count > 0)
		{
			Module1.memmove_s((void*)start, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return start;
	}
	/// <summary>
	/// Stores one name from glGenLists as the int at byte 124, then brackets DrawSubmesh with
	/// glNewList and glEndList so that its GL calls go into that list. A GL context must be current
	/// on the calling thread.
	/// </summary>
	internal unsafe static void CompileSubmeshDisplayList(ObjSubmesh* submesh)
	{
		uint displayList = Module1.glGenLists(1);
		*(int*)((byte*)submesh + 124) = (int)displayList;
		Module1.glNewList(displayList, 4864u);
		Module1.DrawSubmesh(submesh);
		Module1.glEndList();
	}
	/// <summary>
	/// Takes the 2D cross product of P against edges B to C, C to A and A to B, and requires all
	/// three to be at least zero, so edge points count as inside and A, B, C must run
	/// counterclockwise. A(0,0), B(1,0), C(0,1) with P(0.25,0.25) gives 0.5, 0.25 and 0.25, so the
	/// result is true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool PointInTriangle(float Ax, float Ay, float Bx, float By, float Cx, float Cy, float Px, float Py)
	{
		return (float)((double)(float)(Cx - Bx) * (float)(Py - By) - (double)(float)(Px - Bx) * (float)(Cy - By)) >= 0f && (float)((double)(float)(Ax - Cx) * (float)(Py - Cy) - (double)(float)(Ay - Cy) * (float)(Px - Cx)) >= 0f && (float)((double)(float)(Bx - Ax) * (float)(Py - Ay) - (double)(float)(By - Ay) * (float)(Px - Ax)) >= 0f;
	}
	/// <summary>
	/// Treats the ints at offsets 12 and 16 as start and end addresses, and their difference over 8
	/// as the count. With 24 bytes between them, _Pos 3 calls _invalid_parameter_noinfo while _Pos
	/// 2 returns start plus 16.
	/// </summary>
	internal unsafe static Vector2f* cbu(std.gm* vector, uint _Pos)
	{
		if (_Pos >= (uint)(*(int*)((byte*)vector + 16) - *(int*)((byte*)vector + 12) >> 3))
		{
			Module1._invalid_parameter_noinfo();
		}
		return (Vector2f*)((int)(_Pos * 8u) + *(int*)((byte*)vector + 12));
	}
	/// <summary>
	/// Int form of FillDeformableVertexPointers, returning _Ptr plus _Count ints.
	/// </summary>
	internal unsafe static int* FillInts(std.ju* container, int* _Ptr, uint _Count, int* _Val)
	{
		uint remaining = _Count;
		int* position = _Ptr;
		if (0u < _Count)
		{
			do
			{
				*position = *_Val;
				remaining--;
				position = position + 1;
			}
			while (remaining > 0u);
		}
		return (int*)((int)(_Count * 4u) + (nint)_Ptr);
	}
	internal unsafe static int* CopyIntsInto(std.ju* container, int* _First, int* _Last, int* _Ptr)
	{
		uint count = (uint)(int)((byte*)_Last - (byte*)_First >> 2);
		int byteCount = (int)count * 4;
		nint end = byteCount + (nint)_Ptr;
		if (count > 0u)
		{
			Module1.memmove_s((void*)_Ptr, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return (int*)end;
	}
	/// <summary>
	/// Same as CopyDigraphNodePointersBackward for int. Pointer subtraction already counts elements here.
	/// </summary>
	internal unsafe static int* CopyIntsBackward(int* _First, int* _Last, int* _Dest)
	{
		int count = (int)(_Last - _First);
		int byteCount = count * 4;
		int* start = (int*)((byte*)_Dest - byteCount);
		if (count > 0)
		{
			Module1.memmove_s((void*)start, (uint)byteCount, (void*)_First, (uint)byteCount);
		}
		return start;
	}
	/// <summary>
	/// Returns true when __native_dllmain_reason is uint.MaxValue or __native_vcclrit_reason is
	/// not. Otherwise it is true only when the dllmain reason is neither 0 nor 1: reason 1 gives
	/// false and reason 2 gives true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NotInProcessAttachOrDetach()
	{
		int hasDllMainReason;
		if (Module1.__native_dllmain_reason == uint.MaxValue)
		{
			hasDllMainReason = 0;
		}
		else
		{
			hasDllMainReason = 1;
		}
		if ((byte)hasDllMainReason == 0)
		{
			return true;
		}
		int hasVcclritReason;
		if (Module1.__native_vcclrit_reason == uint.MaxValue)
		{
			hasVcclritReason = 0;
		}
		else
		{
			hasVcclritReason = 1;
		}
		if ((byte)hasVcclritReason != 0)
		{
			return true;
		}
		int result;
		if ((byte)((Module1.__native_dllmain_reason == 1u) ? 1 : 0) == 0 && (byte)((Module1.__native_dllmain_reason == 0u) ? 1 : 0) == 0)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return (byte)result != 0;
	}
	internal unsafe static int DoNothing(void* cookie)
	{
		GC.KeepAlive(int.MaxValue);
		return 0;
	}
	/// <summary>
	/// Returns true when bvy() holds and arc is false, or when bvz() holds, are is false and
	/// startup is still uninitialized. UninitializeDefaultDomain clears arc and are, so this can
	/// turn true again.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool InitializationNeeded()
	{
		return (Module1.bvy() && !Module1.arc) || (Module1.bvz() && !Module1.are && Module1.__native_startup_state == __enative_startup_state.__uninitialized);
	}
	/// <summary>
	/// bwc through bwi each reset one static to its zero value. Clearing aqu makes OnDomainUnload
	/// do nothing, and clearing aqk lets its one-time body run again.
	/// </summary>
	internal static void bwc()
	{
		Module1.aqu = 0;
	}
	internal static void bwd()
	{
		Module1.aqk = 0;
	}
	internal static void bwe()
	{
		Module1.aqp = false;
	}
	internal static void bwf()
	{
		Module1.aqx = Progress.State.None;
	}
	internal static void bwg()
	{
		Module1.aqs = Progress.State.None;
	}
	internal static void bwh()
	{
		Module1.ara = Progress.State.None;
	}
	internal static void bwi()
	{
		Module1.aqn = Progress.State.None;
	}
	/// <summary>
	/// Storing the message before bwb runs means a handler reading GetHeldMessage afterwards, as
	/// InitializeModule does, reports this step.
	/// </summary>
	internal unsafe static void InitializeDefaultAppDomain(LanguageSupport* languageSupport)
	{
		Module1.SetHeldMessage((la*)languageSupport, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
		Module1.bwb();
	}
	[DebuggerStepThrough]
	internal unsafe static void RegisterUnloadHandler(LanguageSupport* languageSupport)
	{
		Module1.SetHeldMessage((la*)languageSupport, "The C++ module failed to load during registration for the unload events.\n");
		Module1.caq(new EventHandler(Module1.OnDomainUnload));
	}
	internal static void CallAppExitCallback()
	{
		Module1._app_exit_callback();
	}
	/// <summary>
	/// _cexit runs only while ari is set, and ari is cleared along with the startup state reset, so
	/// a repeated call skips it. arc and are are cleared either way, and 0 is returned.
	/// </summary>
	internal unsafe static int UninitializeDefaultDomain(void* cookie)
	{
		Module1._exit_callback();
		Module1.arc = false;
		if (Module1.ari)
		{
			Module1._cexit();
			Module1.__native_startup_state = __enative_startup_state.__uninitialized;
			Module1.ari = false;
		}
		Module1.are = false;
		return 0;
	}
	/// <summary>
	/// Interlocked.Exchange returns the old aqk, so only the first caller to swap in 1 runs the
	/// body. That caller decrements arf before _app_exit_callback and calls bws only if the count
	/// reached zero.
	/// </summary>
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[PrePrepareMethod]
	internal static void OnDomainUnload(object source, EventArgs arguments)
	{
		if (Module1.aqu != 0)
		{
			if (Interlocked.Exchange(ref Module1.aqk, 1) == 0)
			{
				bool isLastReference = Interlocked.Decrement(ref Module1.arf) == 0;
				Module1._app_exit_callback();
				if (isLastReference)
				{
					Module1.bws();
				}
			}
		}
	}
	/// <summary>
	/// Undoes InitializeModule's arf increment, runs the app exit callback, and calls bws on the
	/// last count. A failure during cleanup goes to cap with innerException, or with null for a
	/// non-Exception throw.
	/// </summary>
	[DebuggerStepThrough]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal unsafe static void CleanupAfterFailedLoad(LanguageSupport* languageSupport, Exception innerException)
	{
		try
		{
			bool isLastReference = Interlocked.Decrement(ref Module1.arf) == 0;
			Module1.CallAppExitCallback();
			if (isLastReference)
			{
				Module1.bws();
			}
		}
		catch (Exception ex)
		{
			Module1.cap(innerException, ex);
		}
		catch
		{
			Module1.cap(innerException, null);
		}
	}
	/// <summary>
	/// The arf increment sits in the finally of an empty try inside a constrained region, so a
	/// thread abort cannot separate it from setting registered. registered then tells the handlers
	/// whether to undo the count. Any failure, including one in bwp, reaches can with the held
	/// message and the exception, or null.
	/// </summary>
	[DebuggerStepThrough]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal unsafe static void InitializeModule(LanguageSupport* languageSupport)
	{
		bool registered = false;
		RuntimeHelpers.PrepareConstrainedRegions();
		try
		{
			Module1.SetHeldMessage((la*)languageSupport, "The C++ module failed to load.\n");
			RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
			}
			finally
			{
				Interlocked.Increment(ref Module1.arf);
				registered = true;
			}
			Module1.bwp(languageSupport);
		}
		catch (Exception ex)
		{
			if (registered)
			{
				Module1.CleanupAfterFailedLoad(languageSupport, ex);
			}
			Module1.can(Module1.GetHeldMessage((la*)languageSupport), ex);
		}
		catch
		{
			if (registered)
			{
				Module1.CleanupAfterFailedLoad(languageSupport, null);
			}
			Module1.can(Module1.GetHeldMessage((la*)languageSupport), (Exception)null);
		}
	}
	/// <summary>
	/// LanguageSupport memory starts with the message holder, so this must run before any
	/// SetHeldMessage, and DestroyLanguageSupport must free it.
	/// </summary>
	internal unsafe static LanguageSupport* InitLanguageSupport(LanguageSupport* languageSupport)
	{
		Module1.InitMessageHolder((la*)languageSupport);
		return languageSupport;
	}
	internal unsafe static void DestroyLanguageSupport(LanguageSupport* languageSupport)
	{
		Module1.FreeMessageHolder((la*)languageSupport);
	}
	[DebuggerStepThrough]
	internal unsafe static la* InitMessageHolder(la* holder)
	{
		// Allocates an empty normal GCHandle whose slot later holds a message string. It must be
		// freed with FreeMessageHolder, or it leaks.
		IntPtr handle = (IntPtr)GCHandle.Alloc(null);
		*(void**)holder = handle.ToPointer();
		return holder;
	}
	/// <summary>
	/// Reads the handle from the holder's first 4 bytes, frees it, and zeroes the slot.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static void FreeMessageHolder(la* holder)
	{
		IntPtr ptr = new IntPtr(*(int*)holder);
		GCHandle gchandle = (GCHandle)ptr;
		gchandle.Free();
		*(int*)holder = 0;
	}
	[DebuggerStepThrough]
	internal unsafe static la* SetHeldMessage(la* holder, string t)
	{
		IntPtr ptr = new IntPtr(*(int*)holder);
		GCHandle gchandle = (GCHandle)ptr;
		gchandle.Target = t;
		return holder;
	}
	internal unsafe static string GetHeldMessage(la* holder)
	{
		IntPtr ptr = new IntPtr(*(int*)holder);
		GCHandle gchandle = (GCHandle)ptr;
		return (string)gchandle.Target;
	}
	/// <summary>
	/// Rebuilds a GCHandle from ars and boxes it as ValueType, or returns null when ars is null.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static ValueType GetSharedObjectHandle()
	{
		if (Module1.ars != null)
		{
			IntPtr ptr = new IntPtr(Module1.ars);
			return (ValueType)GCHandle.FromIntPtr(ptr);
		}
		return null;
	}
	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool HasSharedObject()
	{
		return Module1.GetSharedObject() != null;
	}
	/// <summary>
	/// Reference-counted setup: the first caller creates the shared object and resets the count,
	/// and each caller adds one. ReleaseSharedObjectReference releases on the last decrement.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static void AddSharedObjectReference()
	{
		if (!Module1.HasSharedObject())
		{
			object value = new object();
			Module1.ars = null;
			Module1.SetSharedObject(value);
			Module1.art = 0;
		}
		Module1.art++;
	}
	/// <summary>
	/// Adds a reference, creating the object if needed, then reports whether it exists; both
	/// _initatexit methods test this against true.
	/// </summary>
	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool AcquireSharedObject()
	{
		Module1.AddSharedObjectReference();
		return Module1.HasSharedObject();
	}
	/// <summary>
	/// Each call must match an earlier AddSharedObjectReference, since reaching zero calls
	/// FreeSharedObject.
	/// </summary>
	[DebuggerStepThrough]
	internal static void ReleaseSharedObjectReference()
	{
		Module1.art--;
		if (Module1.art == 0)
		{
			Module1.FreeSharedObject();
		}
	}
	/// <summary>
	/// On a successful acquire, allocates 128 bytes of unmanaged memory for 32 four-byte entries,
	/// sets arp to 32, and stores the encoded start in both arq and arr. Returns 1 on success and 0
	/// otherwise.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static int _initatexit_m()
	{
		bool expected = true;
		int result = 0;
		if (Module1.AcquireSharedObject() == expected)
		{
			IntPtr intPtr = Marshal.AllocHGlobal(128);
			Module1.arq = (delegate*<void>*)Module1._encode_pointer(intPtr.ToPointer());
			Module1.arr = Module1.arq;
			Module1.arp = 32u;
			result = 1;
		}
		return result;
	}
	/// <summary>
	/// Same setup for the app-domain list fields, except that it returns 1 even when nothing is
	/// allocated.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static int _initatexit_app_domain()
	{
		bool expected = true;
		if (Module1.AcquireSharedObject() == expected)
		{
			IntPtr intPtr = Marshal.AllocHGlobal(128);
			Module1.__onexitbegin_app_domain = (delegate*<void>*)Module1._encode_pointer(intPtr.ToPointer());
			Module1.__onexitend_app_domain = Module1.__onexitbegin_app_domain;
			Module1.__exit_list_size_app_domain = 32u;
		}
		return 1;
	}
	[DebuggerStepThrough]
	internal static ModuleHandle ThisModuleHandle()
	{
		return typeof(ThisModule).Module.ModuleHandle;
	}
	/// <summary>
	/// Treats the pointer value as a 32-bit method token, resolves it in this module, and returns
	/// the native entry from GetFunctionPointer.
	/// </summary>
	[DebuggerStepThrough]
	internal unsafe static delegate*<void*> ResolveMethodToken(delegate*<void*> methodToken)
	{
		return (delegate*<void*>)Module1.ThisModuleHandle().ResolveMethodHandle((int)methodToken).GetFunctionPointer().ToPointer();
	}
}
