/*
 * Pointer-level helpers that read and write fields at fixed byte offsets, with every pointer
 * stored in a 4-byte word. A Point3 vector keeps its allocator at offset 8 and its first, last and
 * end pointers at 12, 16 and 20. BuyPoint3Storage sets those pointers, Point3VectorBegin and
 * Point3VectorEnd turn them into checked iterators, and TidyPoint3Vector frees the buffer and
 * clears them. Two tree maps share one node layout, which the node accessors, InitPoint3MapNode
 * and ErasePoint3MapSubtree all rely on, and the map's head node is reached through offset 24. The
 * remaining methods copy or fill pointer and Point3 ranges, and compare, copy or initialise
 * vector, colour, material, vertex, edge and triangle values in place.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{
    
    /// <summary>
    /// Two iterators are equal when their position words at offset 4 match. Before that compare,
    /// the container word at offset 0 of self must be non-zero and must equal the container word of
    /// _Right; if either test fails, _invalid_parameter_noinfo is called.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IteratorEqual(std.cc.const_iterator* self, std.cc.const_iterator* @_Right)
    {
        uint container = (uint) *(int*) self;
        int hasContainer;
        if (container == 0U)
        {
            hasContainer = 0;
        }
        else
        {
            hasContainer = 1;
        }
        // The || short-circuits, so when self has no container the container word of _Right is not
        // read.
        if ((byte) hasContainer == 0 || (byte) ((int) container == *(int*) @_Right ? 1 : 0) == 0)
            _invalid_parameter_noinfo();
        return (byte) (*(int*) ((IntPtr) self + 4) == *(int*) ((IntPtr) @_Right + 4) ? 1 : 0) != 0;
    }
    
    /// <summary>
    /// Fills result with the container word from offset 0 and a position equal to the first-element
    /// pointer at offset 12. The check requires that pointer to be no greater than the used end at
    /// offset 16, compared as unsigned addresses. A vector set up by BuyPoint3Storage with capacity
    /// 0 has both pointers at zero, so it passes the check.
    /// </summary>
    internal static unsafe std.bz* Point3VectorBegin(std.cj* self, std.bz* result)
    {
        Point3* pointPtr = (Point3*) *(int*) ((IntPtr) self + 12);
        *(int*) result = 0;
        if (!((uint) pointPtr <= (uint) *(int*) ((IntPtr) self + 16)))
            _invalid_parameter_noinfo();
        *(int*) result = *(int*) self;
        *(int*) ((IntPtr) result + 4) = (int) pointPtr;
        return result;
    }
    
    /// <summary>
    /// Builds an iterator at the used end at offset 16, with the same ordering check as Point3VectorBegin.
    /// </summary>
    internal static unsafe std.bz* Point3VectorEnd(std.cj* self, std.bz* result)
    {
        Point3* pointPtr = (Point3*) *(int*) ((IntPtr) self + 16);
        *(int*) result = 0;
        if (!((uint) *(int*) ((IntPtr) self + 12) <= (uint) pointPtr))
            _invalid_parameter_noinfo();
        *(int*) result = *(int*) self;
        *(int*) ((IntPtr) result + 4) = (int) pointPtr;
        return result;
    }
    
    /// <summary>
    /// Resets first, last and end at offsets 12, 16 and 20, then allocates room for _Capacity
    /// 12-byte elements through the allocator at offset 8. On success first and last both point to
    /// the new buffer, so the vector starts empty, and end lies _Capacity * 12 bytes past it: a
    /// capacity of 4 on a buffer at A gives A + 48. Returns true only when storage was allocated.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool BuyPoint3Storage(std.cj* self, uint _Capacity)
    {
        *(int*) ((IntPtr) self + 12) = 0;
        *(int*) ((IntPtr) self + 16) = 0;
        *(int*) ((IntPtr) self + 20) = 0;
        // A zero capacity leaves all three words at zero and allocates nothing.
        if (_Capacity == 0U)
            return false;
        // Capacities above this limit call bal() before Allocate is reached.
        if (357913941U < _Capacity)
            bal();
        Point3* pointer = Allocate((std.eo*) ((IntPtr) self + 8), _Capacity);
        *(int*) ((IntPtr) self + 12) = (int) pointer;
        *(int*) ((IntPtr) self + 16) = (int) pointer;
        *(int*) ((IntPtr) self + 20) = (int) _Capacity * 12 + (int) pointer;
        return true;
    }
    
    /// <summary>
    /// Frees the buffer at offset 12 when there is one, then zeroes first, last and end. This
    /// leaves the same empty state that BuyPoint3Storage sets for capacity 0. The elements are not
    /// visited one by one.
    /// </summary>
    internal static unsafe void TidyPoint3Vector(std.cj* self)
    {
        uint pointer = (uint) *(int*) ((IntPtr) self + 12);
        if (pointer != 0U)
            delete((void*) pointer);
        *(int*) ((IntPtr) self + 12) = 0;
        *(int*) ((IntPtr) self + 16) = 0;
        *(int*) ((IntPtr) self + 20) = 0;
    }
    
    /// <summary>
    /// Stores the pointer held in *_Val into _Count consecutive 4-byte slots starting at _Ptr, and
    /// returns the address just past the last slot. A _Count of 3 fills three slots and returns
    /// _Ptr plus 12 bytes. A _Count of 0 writes nothing and returns _Ptr.
    /// </summary>
    internal static unsafe DeformableCellFace** FillDeformableCellFacePointers(
      std.dv* self,
      DeformableCellFace** _Ptr,
      uint _Count,
      DeformableCellFace** _Val)
    {
        uint remaining = _Count;
        DeformableCellFace** deformableCellFacePtr = _Ptr;
        if (0U < _Count)
        {
            do
            {
                *(int*) deformableCellFacePtr = (int) *_Val;
                --remaining;
                deformableCellFacePtr = (DeformableCellFace**) ((IntPtr) deformableCellFacePtr + 4);
            }
            while (remaining > 0U);
        }
        return (DeformableCellFace**) ((IntPtr) _Ptr + (int) (_Count * 4U));
    }
    
    /// <summary>
    /// Builds the end iterator: the position is the head node pointer at offset 24, and the
    /// container word is copied from offset 0. Point3MapRootSlot starts from the same head pointer
    /// and reaches the root through the head's parent link.
    /// </summary>
    internal static unsafe std.cb.iterator* Point3MapEnd(std.cb* self, std.cb.iterator* result)
    {
        *(int*) ((IntPtr) result + 4) = *(int*) ((IntPtr) self + 24);
        *(int*) result = *(int*) self;
        return result;
    }
    
    /// <summary>
    /// Same rule as IteratorEqual for std.cc: the container word must be non-null and shared, and only the position at
    /// offset 4 decides the result.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IteratorEqual(std.cb.const_iterator* self, std.cb.const_iterator* @_Right)
    {
        uint container = (uint) *(int*) self;
        int hasContainer;
        if (container == 0U)
        {
            hasContainer = 0;
        }
        else
        {
            hasContainer = 1;
        }
        if ((byte) hasContainer == 0 || (byte) ((int) container == *(int*) @_Right ? 1 : 0) == 0)
            _invalid_parameter_noinfo();
        return (byte) (*(int*) ((IntPtr) self + 4) == *(int*) ((IntPtr) @_Right + 4) ? 1 : 0) != 0;
    }
    
    /// <summary>
    /// Each deallocator here ignores the count in its third argument and passes the whole block to
    /// delete, so the count a caller supplies has no effect on what is freed.
    /// </summary>
    internal static unsafe void DeallocatePoint3(std.eo* self, Point3* _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDeformableTrianglePointers(std.dz* self, DeformableTriangle** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDeformableVertexPointers(std.eb* self, DeformableVertex** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDisplayListPointers(std.ey* self, DeformableMeshDisplayList** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDigraphNodePointers(std.ee* self, DigraphNode** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDigraphEdgePointers(std.eg* self, DigraphEdge** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDeformableCellPointers(std.ei* self, DeformableCell** _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDeformableSubmeshPointers(std.ek* self, DeformableSubmesh** _Ptr, uint _0) => delete(_Ptr);
    
    /// <summary>
    /// Returns the address of the byte at offset 29, the byte that ErasePoint3MapSubtree checks to decide whether a
    /// node may be freed.
    /// </summary>
    internal static unsafe sbyte* Vector3fMapNodeIsNil(std.et._Node* _Pnode) => (sbyte*) ((IntPtr) _Pnode + 29);
    
    /// <summary>
    /// Tree node links sit at fixed offsets: left at 0, parent at 4 and right at 8. The Point3 map
    /// nodes below use the same offsets, and InitPoint3MapNode writes them in that order.
    /// </summary>
    internal static unsafe std.et._Node** Vector3fMapNodeLeft(std.et._Node* _Pnode) => (std.et._Node**) _Pnode;
    
    internal static unsafe std.et._Node** Vector3fMapNodeParent(std.et._Node* _Pnode) => (std.et._Node**) ((IntPtr) _Pnode + 4);
    
    internal static unsafe std.et._Node** Vector3fMapNodeRight(std.et._Node* _Pnode) => (std.et._Node**) ((IntPtr) _Pnode + 8);
    
    internal static unsafe void DeallocateVector3fMapNode(std.ez* self, std.et._Node* _Ptr, uint _0) => delete(_Ptr);
    
    internal static unsafe void DeallocateDeformableCellFacePointers(std.eq* self, DeformableCellFace** _Ptr, uint _0) => delete(_Ptr);
    
    /// <summary>
    /// This is the same byte at offset 29 that InitPoint3MapNode clears and ErasePoint3MapSubtree
    /// tests.
    /// </summary>
    internal static unsafe sbyte* Point3MapNodeIsNil(std.eu._Node* _Pnode) => (sbyte*) ((IntPtr) _Pnode + 29);
    
    internal static unsafe std.eu._Node** Point3MapNodeLeft(std.eu._Node* _Pnode) => (std.eu._Node**) _Pnode;
    
    internal static unsafe std.eu._Node** Point3MapNodeParent(std.eu._Node* _Pnode) => (std.eu._Node**) ((IntPtr) _Pnode + 4);
    
    internal static unsafe std.eu._Node** Point3MapNodeRight(std.eu._Node* _Pnode) => (std.eu._Node**) ((IntPtr) _Pnode + 8);
    
    /// <summary>
    /// The key is the Point3 at the start of the stored value, so the value pointer itself serves
    /// as the key pointer.
    /// </summary>
    internal static unsafe Point3* Point3Key(std.ex* _Val) => (Point3*) _Val;
    
    internal static unsafe void DeallocatePoint3MapNode(std.fb* self, std.eu._Node* _Ptr, uint _0) => delete(_Ptr);
    
    /// <summary>
    /// Returns the address of the flag byte at offset 28, which InitPoint3MapNode sets from _Carg.
    /// </summary>
    internal static unsafe sbyte* Point3MapNodeColor(std.eu._Node* _Pnode) => (sbyte*) ((IntPtr) _Pnode + 28);
    
    /// <summary>
    /// Reads the head node pointer at offset 24 and returns the address of the head's parent link
    /// at offset 4, which is where the root is kept. Writing through the result replaces the root.
    /// </summary>
    internal static unsafe std.eu._Node** Point3MapRootSlot(std.cb* self) => (std.eu._Node**) (*(int*) ((IntPtr) self + 24) + 4);
    
    internal static unsafe sbyte* Vector3fMapNodeColor(std.et._Node* _Pnode) => (sbyte*) ((IntPtr) _Pnode + 28);
    
    /// <summary>
    /// Returns the node pointer held in the position word at offset 4, the same word IteratorEqual
    /// compares. The container word is not checked.
    /// </summary>
    internal static unsafe std.et._Node* Vector3fMapIteratorNode(std.cc.const_iterator* self) => (std.et._Node*) *(int*) ((IntPtr) self + 4);
    
    /// <summary>
    /// Frees every node reachable from _Rootnode without any rebalancing. It recurses into the
    /// right child, steps to the left child inside the loop, and frees the node it just left, so
    /// recursion depth follows only right links. A start node whose byte at 29 is non-zero frees
    /// nothing. Example: a root with one left leaf, where all other links lead to nodes with that
    /// byte set. The right call returns at once, the root is freed, the loop moves to the leaf,
    /// recurses right, frees the leaf and stops at the leaf's left link.
    /// </summary>
    internal static unsafe void ErasePoint3MapSubtree(std.cb* self, std.eu._Node* _Rootnode)
    {
        std.eu._Node* node = _Rootnode;
        if ((int) *((sbyte*) _Rootnode + 29) == 0)
        {
            do
            {
                ErasePoint3MapSubtree(self, (std.eu._Node*) *(int*) ((IntPtr) node + 8));
                // The left link is read before the delete, because the node's memory must not be
                // used after it is freed.
                node = (std.eu._Node*) *(int*) node;
                delete(_Rootnode);
                // _Rootnode now names the node to be freed on the next pass.
                _Rootnode = node;
            }
            while ((int) *((sbyte*) node + 29) == 0);
        }
    }
    
    /// <summary>
    /// Node layout: links at offsets 0, 4 and 8, a 16-byte value starting at 12, a flag byte at 28
    /// from _Carg, and a byte at 29. That byte is cleared here, and ErasePoint3MapSubtree treats zero there as a node
    /// it may free.
    /// </summary>
    internal static unsafe std.eu._Node* InitPoint3MapNode(
      std.eu._Node* self,
      std.eu._Node* @_Larg,
      std.eu._Node* @_Parg,
      std.eu._Node* @_Rarg,
      std.ex* @_Val,
      sbyte _Carg)
    {
        *(int*) self = (int) @_Larg;
        *(int*) ((IntPtr) self + 4) = (int) @_Parg;
        *(int*) ((IntPtr) self + 8) = (int) @_Rarg;
        std.ex* nodeValue = (std.ex*) ((IntPtr) self + 12);
        // InitPoint3 fills the first 12 bytes of the value, and the float at value offset 12 is copied
        // separately on the next line.
        InitPoint3((Point3*) nodeValue, (Point3*) @_Val);
        *(float*) ((IntPtr) nodeValue + 12) = *(float*) ((IntPtr) @_Val + 12);
        *((sbyte*) self + 28) = _Carg;
        *((sbyte*) self + 29) = (sbyte) 0;
        return self;
    }
    
    /// <summary>
    /// Copies a 16-byte value: three floats, then the word at offset 12 as a raw int, so its bits
    /// are carried over unchanged whatever they hold.
    /// </summary>
    internal static unsafe std.fc* CopyVector3fMapValue(std.fc* self, std.ds* @_Right)
    {
        *(float*) self = *(float*) @_Right;
        *(float*) ((IntPtr) self + 4) = *(float*) ((IntPtr) @_Right + 4);
        *(float*) ((IntPtr) self + 8) = *(float*) ((IntPtr) @_Right + 8);
        *(int*) ((IntPtr) self + 12) = *(int*) ((IntPtr) @_Right + 12);
        return self;
    }
    
    /// <summary>
    /// Copies the pointer range [_First, _Last) to _Ptr and returns the address just past the
    /// copied block. The element count is the byte distance shifted right by 2, because each
    /// pointer takes 4 bytes. A 12-byte range gives 3 elements, moves 12 bytes and returns _Ptr +
    /// 12. The copy uses memmove_s, so the two ranges may overlap.
    /// </summary>
    internal static unsafe DeformableTriangle** CopyDeformableTrianglePointersInto(
      std.cx* self,
      DeformableTriangle** @_First,
      DeformableTriangle** _Last,
      DeformableTriangle** _Ptr)
    {
        uint count = (uint) (int) ((byte*) _Last - (byte*) @_First >> 2);
        int length = (int) count * 4;
        IntPtr end = (IntPtr) _Ptr + length;
        // An empty range skips the call and returns _Ptr unchanged.
        if (count > 0U)
            memmove_s((void*) _Ptr, (uint) length, (void*) @_First, (uint) length);
        return (DeformableTriangle**) end;
    }
    
    /// <summary>
    /// Places the range so that it ends exactly at _Dest: the block starts at _Dest minus its byte
    /// length, and that start is returned. For 3 pointers the copy fills _Dest - 12 up to _Dest.
    /// Because memmove_s allows overlap, a range can be shifted toward higher addresses within the
    /// same array.
    /// </summary>
    internal static unsafe DeformableTriangle** CopyDeformableTrianglePointersBackward(
      DeformableTriangle** @_First,
      DeformableTriangle** _Last,
      DeformableTriangle** _Dest)
    {
        int length;
        DeformableTriangle** destinationPtr;
        int count = (int) ((byte*) _Last - (byte*) @_First >> 2);
        length = count * 4;
        destinationPtr = (DeformableTriangle**) ((IntPtr) _Dest - length);
        // With an empty range nothing moves and _Dest itself is returned.
        if (count > 0)
            memmove_s((void*) destinationPtr, (uint) length, (void*) @_First, (uint) length);
        return destinationPtr;
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersInto, over 4-byte DeformableCell
    /// pointers.
    /// </summary>
    internal static unsafe DeformableCell** CopyDeformableCellPointersInto(
      std.dj* self,
      DeformableCell** @_First,
      DeformableCell** _Last,
      DeformableCell** _Ptr)
    {
        uint count = (uint) (int) ((byte*) _Last - (byte*) @_First >> 2);
        int length = (int) count * 4;
        IntPtr end = (IntPtr) _Ptr + length;
        if (count > 0U)
            memmove_s((void*) _Ptr, (uint) length, (void*) @_First, (uint) length);
        return (DeformableCell**) end;
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersBackward: the block ends at _Dest and
    /// its start is returned.
    /// </summary>
    internal static unsafe DeformableCell** CopyDeformableCellPointersBackward(
      DeformableCell** @_First,
      DeformableCell** _Last,
      DeformableCell** _Dest)
    {
        int length;
        DeformableCell** destinationPtr;
        int count = (int) ((byte*) _Last - (byte*) @_First >> 2);
        length = count * 4;
        destinationPtr = (DeformableCell**) ((IntPtr) _Dest - length);
        if (count > 0)
            memmove_s((void*) destinationPtr, (uint) length, (void*) @_First, (uint) length);
        return destinationPtr;
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersInto, over DeformableSubmesh pointers.
    /// </summary>
    internal static unsafe DeformableSubmesh** CopyDeformableSubmeshPointersInto(
      std.dl* self,
      DeformableSubmesh** @_First,
      DeformableSubmesh** _Last,
      DeformableSubmesh** _Ptr)
    {
        uint count = (uint) (int) ((byte*) _Last - (byte*) @_First >> 2);
        int length = (int) count * 4;
        IntPtr end = (IntPtr) _Ptr + length;
        if (count > 0U)
            memmove_s((void*) _Ptr, (uint) length, (void*) @_First, (uint) length);
        return (DeformableSubmesh**) end;
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersBackward, over DeformableSubmesh
    /// pointers.
    /// </summary>
    internal static unsafe DeformableSubmesh** CopyDeformableSubmeshPointersBackward(
      DeformableSubmesh** @_First,
      DeformableSubmesh** _Last,
      DeformableSubmesh** _Dest)
    {
        int length;
        DeformableSubmesh** destinationPtr;
        int count = (int) ((byte*) _Last - (byte*) @_First >> 2);
        length = count * 4;
        destinationPtr = (DeformableSubmesh**) ((IntPtr) _Dest - length);
        if (count > 0)
            memmove_s((void*) destinationPtr, (uint) length, (void*) @_First, (uint) length);
        return destinationPtr;
    }
    
    /// <summary>
    /// Writes the three 4-byte words of *_Val into each 12-byte slot from _First up to _Last. The
    /// loop stops only when the cursor exactly equals _Last, so the span must be a whole number of
    /// 12-byte elements. An empty span returns before *_Val is read.
    /// </summary>
    internal static unsafe void FillPoint3(Point3* @_First, Point3* _Last, Point3* _Val)
    {
        Point3* pointPtr = @_First;
        if ((IntPtr) @_First == (IntPtr) _Last)
            return;
        Point3* yPtr = (Point3*) ((IntPtr) _Val + 4);
        Point3* zPtr = (Point3*) ((IntPtr) _Val + 8);
        do
        {
            *(int*) pointPtr = *(int*) _Val;
            *(int*) ((IntPtr) pointPtr + 8 - 4) = *(int*) yPtr;
            *(int*) ((IntPtr) pointPtr + 8) = *(int*) zPtr;
            pointPtr = (Point3*) ((IntPtr) pointPtr + 12);
        }
        while ((IntPtr) pointPtr != (IntPtr) _Last);
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersInto, over DeformableCellFace pointers;
    /// FillDeformableCellFacePointers on the same std.dv fills rather than copies.
    /// </summary>
    internal static unsafe DeformableCellFace** CopyDeformableCellFacePointersInto(
      std.dv* self,
      DeformableCellFace** @_First,
      DeformableCellFace** _Last,
      DeformableCellFace** _Ptr)
    {
        uint count = (uint) (int) ((byte*) _Last - (byte*) @_First >> 2);
        int length = (int) count * 4;
        IntPtr end = (IntPtr) _Ptr + length;
        if (count > 0U)
            memmove_s((void*) _Ptr, (uint) length, (void*) @_First, (uint) length);
        return (DeformableCellFace**) end;
    }
    
    /// <summary>
    /// Works the same way as CopyDeformableTrianglePointersBackward, over DeformableCellFace
    /// pointers.
    /// </summary>
    internal static unsafe DeformableCellFace** CopyDeformableCellFacePointersBackward(
      DeformableCellFace** @_First,
      DeformableCellFace** _Last,
      DeformableCellFace** _Dest)
    {
        int length;
        DeformableCellFace** destinationPtr;
        int count = (int) ((byte*) _Last - (byte*) @_First >> 2);
        length = count * 4;
        destinationPtr = (DeformableCellFace**) ((IntPtr) _Dest - length);
        if (count > 0)
            memmove_s((void*) destinationPtr, (uint) length, (void*) @_First, (uint) length);
        return destinationPtr;
    }
    
    /// <summary>
    /// Exchanges two bytes. When both pointers name the same byte, it returns without touching that
    /// byte.
    /// </summary>
    internal static unsafe void SwapByte(sbyte* _Left, sbyte* _Right)
    {
        if ((IntPtr) _Left == (IntPtr) _Right)
            return;
        sbyte temp = *_Left;
        *_Left = *_Right;
        *_Right = temp;
    }
    
    /// <summary>
    /// Copies *_Val into the slot at _Ptr. A null slot is skipped. The flag is set after each path
    /// completes, so the finally block calls the two-argument delete only if InitPoint3 throws.
    /// </summary>
    internal static unsafe void ConstructPoint3(std.eo* self, Point3* @_Ptr, Point3* _Val)
    {
        void* place = (void*) @_Ptr;
        Point3* pointPtr = @_Ptr;
        bool constructed = false;
        try
        {
            if (@_Ptr == null)
            {
                constructed = true;
                return;
            }
            InitPoint3(@_Ptr, _Val);
            constructed = true;
        }
        finally
        {
            if (!constructed)
                delete(pointPtr, place);
        }
    }
    
    /// <summary>
    /// Copies the 12-byte elements of [_First, _Last) so that the last element lands just before
    /// _Dest. It works from the back, so a destination that overlaps the source at higher addresses
    /// is read before it is overwritten. It returns the start of the destination block: 3 elements
    /// spanning 36 bytes give _Dest - 36. An empty range returns _Dest.
    /// </summary>
    internal static unsafe Point3* CopyPoint3Backward(
      Point3* @_First,
      Point3* _Last,
      Point3* _Dest,
      std.random_access_iterator_tag _0,
      std._Nonscalar_ptr_iterator_tag _1,
      std._Range_checked_iterator_tag _2)
    {
        // Dividing by 12 and multiplying back rounds the byte span down to whole elements.
        Point3* destFirst = (Point3*) ((byte*) _Dest - ((byte*) _Last - (byte*) @_First) / 12 * 12);
        Point3* sourcePtr = _Last;
        if ((IntPtr) @_First != (IntPtr) _Last)
        {
            Point3* destPtr = (Point3*) ((IntPtr) _Dest + 8);
            // offset is the byte distance from _Dest to _Last. Adding it to destPtr reaches the
            // matching third word of the source element, which is sourcePtr + 8.
            Point3* offset = (Point3*) ((byte*) _Last - (byte*) _Dest);
            do
            {
                // Both cursors step back one element before copying, so the first pass handles the
                // element just before _Last.
                sourcePtr = (Point3*) ((IntPtr) sourcePtr - 12);
                destPtr = (Point3*) ((IntPtr) destPtr - 12);
                *(int*) ((IntPtr) destPtr - 8) = *(int*) sourcePtr;
                *(int*) ((IntPtr) destPtr - 4) = *(int*) ((IntPtr) sourcePtr + 4);
                *(int*) destPtr = *(int*) ((byte*) destPtr + (long) offset);
            }
            while ((IntPtr) sourcePtr != (IntPtr) @_First);
        }
        return destFirst;
    }
    
    /// <summary>
    /// Takes the slot and its storage address and does nothing with either. ConstructPoint3 calls
    /// it from its finally block.
    /// </summary>
    internal static unsafe void delete(void* pointer, void* place)
    {
    }
    
    /// <summary>
    /// Compares x, y and z at offsets 0, 4 and 8 exactly. A NaN in any component makes the result
    /// false, and 0 equals -0.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool Vector3fEqual(Vector3f* self, Vector3f* rkVector)
    {
        return *(float*) self == *(float*) rkVector && *(float*) ((IntPtr) self + 4) == *(float*) ((IntPtr) rkVector + 4) && *(float*) ((IntPtr) self + 8) == *(float*) ((IntPtr) rkVector + 8);
    }
    
    /// <summary>
    /// Multiplies each component of self by the matching component of rkVector in place and returns
    /// self, so calls can be chained. For example, (1, 2, 3) times (4, 5, 6) gives (4, 10, 18).
    /// </summary>
    internal static unsafe Vector3f* MultiplyVector3fInPlace(Vector3f* self, Vector3f* rkVector)
    {
        *(float*) self = (float) ((double) *(float*) rkVector * (double) *(float*) self);
        *(float*) ((IntPtr) self + 4) = (float) ((double) *(float*) ((IntPtr) rkVector + 4) * (double) *(float*) ((IntPtr) self + 4));
        *(float*) ((IntPtr) self + 8) = (float) ((double) *(float*) ((IntPtr) rkVector + 8) * (double) *(float*) ((IntPtr) self + 8));
        return self;
    }
    
    /// <summary>
    /// The sum of squares is formed in double, rounded to float and then square-rooted. For
    /// example, (3, 4, 0) gives 5.
    /// </summary>
    internal static unsafe float Vector3fLength(Vector3f* self)
    {
        double y = (double) *(float*) ((IntPtr) self + 4);
        float x = *(float*) self;
        double z = (double) *(float*) ((IntPtr) self + 8);
        return (float) Math.Sqrt((double) (float) ((double) x * (double) x + y * y + z * z));
    }
    
    /// <summary>
    /// Returns the length measured before any scaling. When that length exceeds 1e-8, each
    /// component is multiplied by the reciprocal, so (0, 3, 4) becomes (0, 0.6, 0.8) and 5 is
    /// returned. A shorter vector, including the zero vector, is left unchanged and its tiny length
    /// is still returned.
    /// </summary>
    internal static unsafe float NormalizeVector3f(Vector3f* self)
    {
        double y = (double) *(float*) ((IntPtr) self + 4);
        float x = *(float*) self;
        double z = (double) *(float*) ((IntPtr) self + 8);
        float length = (float) Math.Sqrt((double) (float) ((double) x * (double) x + y * y + z * z));
        if ((double) length > 1E-08)
        {
            // The threshold above keeps this reciprocal away from a division by zero.
            float inverse = (float) (1.0 / (double) length);
            *(float*) self = (float) ((double) *(float*) self * (double) inverse);
            *(float*) ((IntPtr) self + 4) = (float) ((double) inverse * (double) *(float*) ((IntPtr) self + 4));
            *(float*) ((IntPtr) self + 8) = (float) ((double) *(float*) ((IntPtr) self + 8) * (double) inverse);
        }
        return length;
    }
    
    /// <summary>
    /// Orders vectors lexicographically by x, then y, then z. (1, 2, 3) is less than (1, 2, 4) but
    /// not less than itself. Both comparisons against a NaN are false, so a NaN in x or y passes
    /// the decision to the next component.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool Vector3fLessThan(Vector3f* self, Vector3f* r)
    {
        if ((double) *(float*) self < (double) *(float*) r)
            return true;
        if ((double) *(float*) self > (double) *(float*) r)
            return false;
        if ((double) *(float*) ((IntPtr) self + 4) < (double) *(float*) ((IntPtr) r + 4))
            return true;
        if ((double) *(float*) ((IntPtr) self + 4) > (double) *(float*) ((IntPtr) r + 4))
            return false;
        IntPtr zPtr = (IntPtr) self + 8;
        Vector3f* vector3fPtr = (Vector3f*) ((IntPtr) r + 8);
        return (double) *(float*) zPtr < (double) *(float*) vector3fPtr;
    }
    
    internal static unsafe Vector2f* InitVector2f(Vector2f* self, float fX, float fY)
    {
        *(float*) self = fX;
        *(float*) ((IntPtr) self + 4) = fY;
        return self;
    }
    
    /// <summary>
    /// Writes self divided by fScalar into result and leaves self unchanged. It multiplies by one
    /// reciprocal, so dividing (2, 6) by 2 gives (1, 3). A zero fScalar gives an infinite
    /// reciprocal, so non-zero components become infinite and zero components become NaN.
    /// </summary>
    internal static unsafe Vector2f* DivideVector2f(Vector2f* self, Vector2f* result, float fScalar)
    {
        float inverse = (float) (1.0 / (double) fScalar);
        *(float*) result = (float) ((double) *(float*) self * (double) inverse);
        *(float*) ((IntPtr) result + 4) = (float) ((double) *(float*) ((IntPtr) self + 4) * (double) inverse);
        return result;
    }
    
    /// <summary>
    /// Compares the four floats at offsets 0, 4, 8 and 12 exactly, and stops at the first mismatch.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool ColorEqual(Color* self, Color* c)
    {
        return *(float*) self == *(float*) c && *(float*) ((IntPtr) self + 4) == *(float*) ((IntPtr) c + 4) && *(float*) ((IntPtr) self + 8) == *(float*) ((IntPtr) c + 8) && *(float*) ((IntPtr) self + 12) == *(float*) ((IntPtr) c + 12);
    }
    
    /// <summary>
    /// Compares the four Color blocks at offsets 0, 16, 32 and 48, then the float at 64, and last
    /// calls bys on the field at 68, the field DestroyMaterial passes to DestroyString. The
    /// &amp;&amp; chain stops at the first mismatch, so bys runs only when every numeric part
    /// matches.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool MaterialEqual(Material* self, Material* r)
    {
        return ColorEqual((Color*) self, (Color*) r) && ColorEqual((Color*) ((IntPtr) self + 16), (Color*) ((IntPtr) r + 16)) && ColorEqual((Color*) ((IntPtr) self + 32), (Color*) ((IntPtr) r + 32)) && ColorEqual((Color*) ((IntPtr) self + 48), (Color*) ((IntPtr) r + 48)) && *(float*) ((IntPtr) self + 64) == *(float*) ((IntPtr) r + 64) && bys((std.at*) ((IntPtr) self + 68), (std.at*) ((IntPtr) r + 68));
    }
    
    /// <summary>
    /// Two vertices are equal when the float triples at offsets 4 and 16 match exactly. The int
    /// word at offset 0 is not compared. The second triple is checked only when the first one
    /// matches.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool ObjVertexEqual(ObjVertex* self, ObjVertex* r)
    {
        int equal;
        if ((double) *(float*) ((IntPtr) self + 4) == (double) *(float*) ((IntPtr) r + 4) && (double) *(float*) ((IntPtr) self + 4 + 4) == (double) *(float*) ((IntPtr) r + 4 + 4) && (double) *(float*) ((IntPtr) self + 4 + 8) == (double) *(float*) ((IntPtr) r + 4 + 8))
        {
            int secondEqual;
            if ((double) *(float*) ((IntPtr) self + 16) == (double) *(float*) ((IntPtr) r + 16) && (double) *(float*) ((IntPtr) self + 16 + 4) == (double) *(float*) ((IntPtr) r + 16 + 4) && (double) *(float*) ((IntPtr) self + 16 + 8) == (double) *(float*) ((IntPtr) r + 16 + 8))
            {
                secondEqual = 1;
            }
            else
            {
                secondEqual = 0;
            }
            if ((byte) secondEqual != 0)
            {
                equal = 1;
            }
            else
            {
                equal = 0;
            }
        }
        else
        {
            equal = 0;
        }
        return (byte) equal != 0;
    }
    
    /// <summary>
    /// The exact negation of ObjVertexEqual over the same fields.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool ObjVertexNotEqual(ObjVertex* self, ObjVertex* r)
    {
        int firstDiffers;
        if ((double) *(float*) ((IntPtr) self + 4) == (double) *(float*) ((IntPtr) r + 4) && (double) *(float*) ((IntPtr) self + 4 + 4) == (double) *(float*) ((IntPtr) r + 4 + 4) && (double) *(float*) ((IntPtr) self + 4 + 8) == (double) *(float*) ((IntPtr) r + 4 + 8))
        {
            firstDiffers = 0;
        }
        else
        {
            firstDiffers = 1;
        }
        int differs;
        if ((byte) firstDiffers == 0)
        {
            int secondDiffers;
            if ((double) *(float*) ((IntPtr) self + 16) == (double) *(float*) ((IntPtr) r + 16) && (double) *(float*) ((IntPtr) self + 16 + 4) == (double) *(float*) ((IntPtr) r + 16 + 4) && (double) *(float*) ((IntPtr) self + 16 + 8) == (double) *(float*) ((IntPtr) r + 16 + 8))
            {
                secondDiffers = 0;
            }
            else
            {
                secondDiffers = 1;
            }
            if ((byte) secondDiffers == 0)
            {
                differs = 0;
            }
            else
            {
                differs = 1;
            }
        }
        else
        {
            differs = 1;
        }
        return (byte) differs != 0;
    }
    
    /// <summary>
    /// Orders edges by three unsigned keys in turn: the word at 0, the word at 28 and the triangle
    /// pointer at 56. Edges whose first words are 2 and 5 are ordered by that key alone. Equal
    /// first words fall through to offset 28, and equal words at both offsets fall through to the
    /// pointer. No float data is read.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool EdgeTripleLess(EdgeTriple* self, EdgeTriple* r)
    {
        uint leftFirst = (uint) *(int*) self;
        uint rightFirst = (uint) *(int*) r;
        if (leftFirst < rightFirst)
            return true;
        if (rightFirst < leftFirst)
            return false;
        uint leftSecond = (uint) *(int*) ((IntPtr) self + 28);
        uint rightSecond = (uint) *(int*) ((IntPtr) r + 28);
        if (leftSecond < rightSecond)
            return true;
        if (rightSecond < leftSecond)
            return false;
        int leftTriangle = *(int*) ((IntPtr) self + 56);
        uint rightTriangle = (uint) *(int*) ((IntPtr) r + 56);
        return (uint) leftTriangle < rightTriangle;
    }
    
    /// <summary>
    /// Mirror of EdgeTripleLess that uses greater-than at each key, in the same key order.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool EdgeTripleGreater(EdgeTriple* self, EdgeTriple* r)
    {
        uint leftFirst = (uint) *(int*) self;
        uint rightFirst = (uint) *(int*) r;
        if (leftFirst > rightFirst)
            return true;
        if (rightFirst > leftFirst)
            return false;
        uint leftSecond = (uint) *(int*) ((IntPtr) self + 28);
        uint rightSecond = (uint) *(int*) ((IntPtr) r + 28);
        if (leftSecond > rightSecond)
            return true;
        if (rightSecond > leftSecond)
            return false;
        int leftTriangle = *(int*) ((IntPtr) self + 56);
        uint rightTriangle = (uint) *(int*) ((IntPtr) r + 56);
        return (uint) leftTriangle > rightTriangle;
    }
    
    /// <summary>
    /// Equality uses ObjVertexEqual on both endpoints, which ignores their int words at offsets 0 and 28, plus
    /// the pointer at 56. It can therefore treat two edges as equal even when EdgeTripleLess orders them
    /// apart.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool EdgeTripleEqual(EdgeTriple* self, EdgeTriple* r)
    {
        return ObjVertexEqual((ObjVertex*) self, (ObjVertex*) r) && ObjVertexEqual((ObjVertex*) ((IntPtr) self + 28), (ObjVertex*) ((IntPtr) r + 28)) && *(int*) ((IntPtr) self + 56) == *(int*) ((IntPtr) r + 56);
    }
    
    /// <summary>
    /// Copies v0 into offsets 0 to 27 and v1 into 28 to 55, and stores t at 56. It then compares
    /// the two endpoint int words as unsigned. When the word at 28 is the larger, bkm is called on
    /// the two endpoint blocks: words 3 and 7 trigger the call, while 7 and 3 do not.
    /// </summary>
    internal static unsafe EdgeTriple* InitEdgeTriple(
      EdgeTriple* self,
      ObjVertex* v0,
      ObjVertex* v1,
      ObjTriangle* t)
    {
        *(int*) self = *(int*) v0;
        *(float*) ((IntPtr) self + 4) = *(float*) ((IntPtr) v0 + 4);
        *(float*) ((IntPtr) self + 4 + 4) = *(float*) ((IntPtr) v0 + 4 + 4);
        *(float*) ((IntPtr) self + 4 + 8) = *(float*) ((IntPtr) v0 + 4 + 8);
        *(float*) ((IntPtr) self + 16) = *(float*) ((IntPtr) v0 + 16);
        *(float*) ((IntPtr) self + 16 + 4) = *(float*) ((IntPtr) v0 + 16 + 4);
        *(float*) ((IntPtr) self + 16 + 8) = *(float*) ((IntPtr) v0 + 16 + 8);
        EdgeTriple* edgeTriplePtr1 = (EdgeTriple*) ((IntPtr) self + 28);
        EdgeTriple* edgeTriplePtr2 = edgeTriplePtr1;
        *(int*) edgeTriplePtr2 = *(int*) v1;
        *(float*) ((IntPtr) edgeTriplePtr2 + 4) = *(float*) ((IntPtr) v1 + 4);
        *(float*) ((IntPtr) edgeTriplePtr2 + 4 + 4) = *(float*) ((IntPtr) v1 + 4 + 4);
        *(float*) ((IntPtr) edgeTriplePtr2 + 4 + 8) = *(float*) ((IntPtr) v1 + 4 + 8);
        *(float*) ((IntPtr) edgeTriplePtr2 + 16) = *(float*) ((IntPtr) v1 + 16);
        *(float*) ((IntPtr) edgeTriplePtr2 + 16 + 4) = *(float*) ((IntPtr) v1 + 16 + 4);
        *(float*) ((IntPtr) edgeTriplePtr2 + 16 + 8) = *(float*) ((IntPtr) v1 + 16 + 8);
        *(int*) ((IntPtr) self + 56) = (int) t;
        if ((uint) *(int*) edgeTriplePtr1 > (uint) *(int*) self)
            bkm((ObjVertex*) self, (ObjVertex*) edgeTriplePtr1);
        return self;
    }
    
    /// <summary>
    /// Tears down only the field at offset 68. The Colors and the float before it are left as they
    /// are.
    /// </summary>
    internal static unsafe void DestroyMaterial(Material* self) => DestroyString((std.at*) ((IntPtr) self + 68));
    
    /// <summary>
    /// Copies all 28 bytes, the int word at 0 and the float triples at 4 and 16, then returns self
    /// so calls can be chained.
    /// </summary>
    internal static unsafe ObjVertex* AssignObjVertex(ObjVertex* self, ObjVertex* source)
    {
        *(int*) self = *(int*) source;
        *(float*) ((IntPtr) self + 4) = *(float*) ((IntPtr) source + 4);
        *(float*) ((IntPtr) self + 4 + 4) = *(float*) ((IntPtr) source + 4 + 4);
        *(float*) ((IntPtr) self + 4 + 8) = *(float*) ((IntPtr) source + 4 + 8);
        *(float*) ((IntPtr) self + 16) = *(float*) ((IntPtr) source + 16);
        *(float*) ((IntPtr) self + 16 + 4) = *(float*) ((IntPtr) source + 16 + 4);
        *(float*) ((IntPtr) self + 16 + 8) = *(float*) ((IntPtr) source + 16 + 8);
        return self;
    }
    
    /// <summary>
    /// Zeroes both float triples but never writes the int word at offset 0, so a caller that needs
    /// that word must set it.
    /// </summary>
    internal static unsafe ObjVertex* InitObjVertex(ObjVertex* self)
    {
        *(float*) ((IntPtr) self + 4) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 16) = 0.0f;
        *(float*) ((IntPtr) self + 16 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 16 + 8) = 0.0f;
        return self;
    }

    /// <summary>
    /// Copy-constructs an edge: the first endpoint is copied inline, the second through the copying
    /// InitObjVertex, then the pointer at 56. Unlike the three-argument InitEdgeTriple, this form
    /// never compares the endpoint words or calls bkm.
    /// </summary>
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe EdgeTriple* InitEdgeTriple(EdgeTriple* self, EdgeTriple* source)
    {
        *(int*) self = *(int*) source;
        *(float*) ((IntPtr) self + 4) = *(float*) ((IntPtr) source + 4);
        *(float*) ((IntPtr) self + 4 + 4) = *(float*) ((IntPtr) source + 4 + 4);
        *(float*) ((IntPtr) self + 4 + 8) = *(float*) ((IntPtr) source + 4 + 8);
        *(float*) ((IntPtr) self + 16) = *(float*) ((IntPtr) source + 16);
        *(float*) ((IntPtr) self + 16 + 4) = *(float*) ((IntPtr) source + 16 + 4);
        *(float*) ((IntPtr) self + 16 + 8) = *(float*) ((IntPtr) source + 16 + 8);
        // Two arguments: the copying InitObjVertex(a, b) in Module1.cs, not the clearing InitObjVertex(self) above.
        InitObjVertex((ObjVertex*) ((IntPtr) self + 28), (ObjVertex*) ((IntPtr) source + 28));
        *(int*) ((IntPtr) self + 56) = (int) *(ObjTriangle**) ((IntPtr) source + 56);
        return self;
    }
    
    /// <summary>
    /// Field-by-field copy: the first endpoint is written inline, the second through AssignObjVertex, then the
    /// pointer at 56.
    /// </summary>
    internal static unsafe EdgeTriple* AssignEdgeTriple(EdgeTriple* self, EdgeTriple* source)
    {
        *(int*) self = *(int*) source;
        *(float*) ((IntPtr) self + 4) = *(float*) ((IntPtr) source + 4);
        *(float*) ((IntPtr) self + 4 + 4) = *(float*) ((IntPtr) source + 4 + 4);
        *(float*) ((IntPtr) self + 4 + 8) = *(float*) ((IntPtr) source + 4 + 8);
        *(float*) ((IntPtr) self + 16) = *(float*) ((IntPtr) source + 16);
        *(float*) ((IntPtr) self + 16 + 4) = *(float*) ((IntPtr) source + 16 + 4);
        *(float*) ((IntPtr) self + 16 + 8) = *(float*) ((IntPtr) source + 16 + 8);
        AssignObjVertex((ObjVertex*) ((IntPtr) self + 28), (ObjVertex*) ((IntPtr) source + 28));
        *(int*) ((IntPtr) self + 56) = (int) *(ObjTriangle**) ((IntPtr) source + 56);
        return self;
    }
    
    /// <summary>
    /// Zeroes the six floats at offsets 4 to 24, seven float triples between offsets 32 and 120,
    /// and the byte at 124, then returns self. The int words at offsets 0, 28, 56 and 84 are not
    /// written.
    /// </summary>
    internal static unsafe ObjTriangle* InitObjTriangle(ObjTriangle* self)
    {
        *(float*) ((IntPtr) self + 4) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 12) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 16) = 0.0f;
        *(float*) ((IntPtr) self + 4 + 20) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 4 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 4 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 16) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 16 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 16 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 32) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 32 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 32 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 44) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 44 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 44 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 60) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 60 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 60 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 72) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 72 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 28 + 72 + 8) = 0.0f;
        *(float*) ((IntPtr) self + 112) = 0.0f;
        *(float*) ((IntPtr) self + 112 + 4) = 0.0f;
        *(float*) ((IntPtr) self + 112 + 8) = 0.0f;
        *((sbyte*) self + 124) = (sbyte) 0;
        return self;
    }
}
