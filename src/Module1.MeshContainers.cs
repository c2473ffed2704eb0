/*
 * Provides the raw-pointer container plumbing the mesh code relies on: growable arrays of 28-byte
 * vertex records, triangle and submesh pointers, Vector3f, Vector2f and 60-byte edge triples, plus
 * node accessors for a mesh map tree and a Vector3f set tree. The array headers here hold their
 * first, last and end-of-storage pointers as 32-bit words at byte offsets 12, 16 and 20, and an
 * element count is always a pointer difference divided by the element size. Iterators are a
 * container word followed by an element or node pointer, and comparisons require both iterators to
 * name the same nonzero container. Vector assignment chooses between overwriting, overwriting then
 * appending, or freeing and buying new storage, and it builds on the copy and buy helpers further
 * down. Edge-triple heap and median helpers, C runtime time wrappers and two Vector3f math
 * routines round it out.
 */
using System.Runtime.InteropServices;

internal partial class Module1
{
    /// <summary>
    /// Makes self an element-wise copy of _Right and returns self so calls can be chained.
    /// Assigning a vector to itself does nothing.
    /// </summary>
    internal static unsafe std.gi* AssignVertexVector(std.gi* self, std.gi* _Right)
    {
        if (self != _Right)
        {
            int rightLast = *(int*)((byte*)_Right + 16);
            int rightFirst = *(int*)((byte*)_Right + 12);
            // The element count is the byte span between the last and first pointers divided by
            // the 28-byte record size; for example, a 140-byte span gives 5 vertices.
            int count = (rightLast - rightFirst) / 28;
            // An empty source clears this array through ClearVector instead of copying.
            if (count == 0)
            {
                ClearVector(self);
            }
            else
            {
                int myFirst = *(int*)((byte*)self + 12);
                int mySize = (*(int*)((byte*)self + 16) - myFirst) / 28;
                // First case: the source fits within the elements self already holds. The records
                // are copied over the front of the existing ones, and the last pointer is moved
                // back to first + count * 28.
                if ((uint)count <= (uint)mySize)
                {
                    CopyVertices((ObjVertex*)rightFirst, (ObjVertex*)rightLast, (ObjVertex*)myFirst);
                    *(int*)((byte*)self + 16) = (*(int*)((byte*)_Right + 16) - *(int*)((byte*)_Right + 12)) / 28 * 28 + *(int*)((byte*)self + 12);
                }
                else
                {
                    // A null first pointer means no storage has been allocated, so capacity is
                    // treated as 0 rather than derived from the end-of-storage word at offset 20.
                    int capacity = myFirst == 0 ? 0 : (*(int*)((byte*)self + 20) - myFirst) / 28;
                    // Second case: the source fits in the allocated capacity but not in the
                    // current size. The first mySize records overwrite the live elements, and the
                    // rest are constructed from the old last pointer onward. Example: source 5,
                    // size 3, capacity 8 gives mid = source + 84, so 3 records are overwritten and
                    // 2 are appended.
                    if ((uint)count <= (uint)capacity)
                    {
                        int source = *(int*)((byte*)_Right + 12);
                        ObjVertex* mid = (ObjVertex*)(mySize * 28 + source);
                        CopyVertices((ObjVertex*)source, mid, (ObjVertex*)myFirst);
                        *(int*)((byte*)self + 16) = (int)CopyVerticesInto(self, mid, (ObjVertex*)(*(int*)((byte*)_Right + 16)), (ObjVertex*)(*(int*)((byte*)self + 16)));
                    }
                    else
                    {
                        // Third case: capacity is too small. The old block is freed before new
                        // storage is bought. BuyVertexStorage zeroes the three pointers first, so
                        // the freed address does not remain in the header.
                        if (myFirst != 0)
                        {
                            delete((void*)myFirst);
                        }
                        uint newCount = (uint)((*(int*)((byte*)_Right + 16) - *(int*)((byte*)_Right + 12)) / 28);
                        // The new block holds exactly the source count. The last pointer is set to
                        // the end returned by the copy, so the size equals the count copied.
                        if (BuyVertexStorage(self, newCount))
                        {
                            *(int*)((byte*)self + 16) = (int)CopyVerticesInto(self, (ObjVertex*)(*(int*)((byte*)_Right + 12)), (ObjVertex*)(*(int*)((byte*)_Right + 16)), (ObjVertex*)(*(int*)((byte*)self + 12)));
                        }
                    }
                }
            }
        }
        return self;
    }

    /// <summary>
    /// Returns the element count, computed from the first and last pointers and the 28-byte record
    /// size. A null or empty array gives 0.
    /// </summary>
    internal static unsafe uint VertexVectorSize(std.gi* self)
    {
        return (uint)((*(int*)((byte*)self + 16) - *(int*)((byte*)self + 12)) / 28);
    }

    /// <summary>
    /// Bounds-checked indexing. An index at or past the size is reported through
    /// _invalid_parameter_noinfo before the address first + _Pos * 28 is formed; for example, _Pos
    /// 2 gives first + 56.
    /// </summary>
    internal static unsafe ObjVertex* VertexVectorAt(std.gi* self, uint _Pos)
    {
        if (_Pos >= (uint)((*(int*)((byte*)self + 16) - *(int*)((byte*)self + 12)) / 28))
        {
            _invalid_parameter_noinfo();
        }
        return (ObjVertex*)((int)(_Pos * 28u) + *(int*)((byte*)self + 12));
    }

    /// <summary>
    /// Same three-case assignment as AssignVertexVector, but the elements are 4-byte triangle
    /// pointers. Counts therefore come from shifting the byte span right by 2 instead of dividing
    /// by 28.
    /// </summary>
    internal static unsafe std.cv* AssignTrianglePointerVector(std.cv* self, std.cv* _Right)
    {
        if (self != _Right)
        {
            int rightLast = *(int*)((byte*)_Right + 16);
            int rightFirst = *(int*)((byte*)_Right + 12);
            int count = (rightLast - rightFirst) >> 2;
            if (count == 0)
            {
                ClearVector(self);
            }
            else
            {
                int myFirst = *(int*)((byte*)self + 12);
                int mySize = (*(int*)((byte*)self + 16) - myFirst) >> 2;
                if ((uint)count <= (uint)mySize)
                {
                    CopyTrianglePointers((ObjTriangle**)rightFirst, (ObjTriangle**)rightLast, (ObjTriangle**)myFirst);
                    *(int*)((byte*)self + 16) = ((*(int*)((byte*)_Right + 16) - *(int*)((byte*)_Right + 12)) >> 2) * 4 + *(int*)((byte*)self + 12);
                }
                else
                {
                    // As with vertices, a null first pointer means capacity 0, which forces the
                    // free-and-buy path.
                    int capacity = myFirst == 0 ? 0 : (*(int*)((byte*)self + 20) - myFirst) >> 2;
                    if ((uint)count <= (uint)capacity)
                    {
                        int source = *(int*)((byte*)_Right + 12);
                        ObjTriangle** mid = (ObjTriangle**)(mySize * 4 + source);
                        CopyTrianglePointers((ObjTriangle**)source, mid, (ObjTriangle**)myFirst);
                        *(int*)((byte*)self + 16) = (int)CopyTrianglePointersInto(self, mid, (ObjTriangle**)(*(int*)((byte*)_Right + 16)), (ObjTriangle**)(*(int*)((byte*)self + 16)));
                    }
                    else
                    {
                        if (myFirst != 0)
                        {
                            delete((void*)myFirst);
                        }
                        uint newCount = (uint)((*(int*)((byte*)_Right + 16) - *(int*)((byte*)_Right + 12)) >> 2);
                        if (BuyTrianglePointerStorage(self, newCount))
                        {
                            *(int*)((byte*)self + 16) = (int)CopyTrianglePointersInto(self, (ObjTriangle**)(*(int*)((byte*)_Right + 12)), (ObjTriangle**)(*(int*)((byte*)_Right + 16)), (ObjTriangle**)(*(int*)((byte*)self + 12)));
                        }
                    }
                }
            }
        }
        return self;
    }

    /// <summary>
    /// Bounds-checked indexing into a Vector3f array whose elements are 12 bytes, the same pattern
    /// as VertexVectorAt.
    /// </summary>
    internal static unsafe Vector3f* Vector3fVectorAt(std.gl* self, uint _Pos)
    {
        if (_Pos >= (uint)((*(int*)((byte*)self + 16) - *(int*)((byte*)self + 12)) / 12))
        {
            _invalid_parameter_noinfo();
        }
        return (Vector3f*)((int)(_Pos * 12u) + *(int*)((byte*)self + 12));
    }

    /// <summary>
    /// Bounds-checked indexing into a Vector2f array. The element size is 8 bytes, so the count is
    /// the byte span shifted right by 3.
    /// </summary>
    internal static unsafe Vector2f* Vector2fVectorAt(std.gm* self, uint _Pos)
    {
        if (_Pos >= (uint)((*(int*)((byte*)self + 16) - *(int*)((byte*)self + 12)) >> 3))
        {
            _invalid_parameter_noinfo();
        }
        return (Vector2f*)((int)(_Pos * 8u) + *(int*)((byte*)self + 12));
    }

    /// <summary>
    /// Bounds-checked indexing into an array of 60-byte edge triples.
    /// </summary>
    internal static unsafe EdgeTriple* EdgeTripleVectorAt(std.gg* self, uint _Pos)
    {
        if (_Pos >= (uint)((*(int*)((byte*)self + 16) - *(int*)((byte*)self + 12)) / 60))
        {
            _invalid_parameter_noinfo();
        }
        return (EdgeTriple*)((int)(_Pos * 60u) + *(int*)((byte*)self + 12));
    }

    /// <summary>
    /// The U1 marshal attribute returns the bool as a single byte.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IteratorNotEqual(std.gd* self, std.gd* _Right)
    {
        // Word 0 of an iterator names its container. A null container, or two iterators from
        // different containers, is reported before the element pointers in word 1 are compared.
        int container = *(int*)self;
        if (container == 0 || container != *(int*)_Right)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((byte*)self + 4) != *(int*)((byte*)_Right + 4);
    }

    /// <summary>
    /// Each DeleteOwnedBlock overload frees the pointer stored in the first word of its argument.
    /// The overloads differ only in the header type they accept.
    /// </summary>
    internal static unsafe void DeleteOwnedBlock(std.go* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.gq* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.gs* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.gu* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.gw* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.gy* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.ha* self)
    {
        delete((void*)(*(int*)self));
    }

    internal static unsafe void DeleteOwnedBlock(std.hc* self)
    {
        delete((void*)(*(int*)self));
    }

    /// <summary>
    /// Writes the pointer held in _Val into _Count consecutive 4-byte slots starting at _Ptr. It
    /// returns the slot just past the last one written, so a count of 0 writes nothing and returns
    /// _Ptr.
    /// </summary>
    internal static unsafe ObjSubmesh** FillSubmeshPointers(std.ct* self, ObjSubmesh** _Ptr, uint _Count, ObjSubmesh** _Val)
    {
        ObjSubmesh** dest = _Ptr;
        for (uint remaining = _Count; remaining > 0u; remaining--)
        {
            *(int*)dest = *(int*)_Val;
            dest = (ObjSubmesh**)((byte*)dest + 4);
        }
        return (ObjSubmesh**)((byte*)_Ptr + (int)(_Count * 4u));
    }

    /// <summary>
    /// Builds a begin iterator in result: the owner word from self's first word, plus the first
    /// element pointer. The result is zeroed before the check that first does not exceed last.
    /// </summary>
    internal static unsafe std.fy* VertexVectorBegin(std.gi* self, std.fy* result)
    {
        int first = *(int*)((byte*)self + 12);
        *(int*)result = 0;
        if (!((uint)first <= (uint)(*(int*)((byte*)self + 16))))
        {
            _invalid_parameter_noinfo();
        }
        *(int*)result = *(int*)self;
        *(int*)((byte*)result + 4) = first;
        return result;
    }

    /// <summary>
    /// Mirror of VertexVectorBegin. It produces the iterator at the last pointer, after checking
    /// that first does not exceed last.
    /// </summary>
    internal static unsafe std.fy* VertexVectorEnd(std.gi* self, std.fy* result)
    {
        int last = *(int*)((byte*)self + 16);
        *(int*)result = 0;
        if (!((uint)(*(int*)((byte*)self + 12)) <= (uint)last))
        {
            _invalid_parameter_noinfo();
        }
        *(int*)result = *(int*)self;
        *(int*)((byte*)result + 4) = last;
        return result;
    }

    /// <summary>
    /// Allocates storage for exactly _Capacity vertices and leaves the array empty, with first
    /// equal to last. Returns false only for a zero capacity, in which case all three pointers stay
    /// null.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool BuyVertexStorage(std.gi* self, uint _Capacity)
    {
        *(int*)((byte*)self + 12) = 0;
        *(int*)((byte*)self + 16) = 0;
        *(int*)((byte*)self + 20) = 0;
        if (_Capacity == 0u)
        {
            return false;
        }
        // Capacities above this count are passed to bhr() before any allocation is attempted.
        if (153391689u < _Capacity)
        {
            bhr();
        }
        // Uses the allocator stored at offset 8. End of storage is start + capacity * 28; for
        // example, a capacity of 4 places it 112 bytes past storage.
        ObjVertex* storage = Allocate((std.gp*)((byte*)self + 8), _Capacity);
        *(int*)((byte*)self + 12) = (int)storage;
        *(int*)((byte*)self + 16) = (int)storage;
        *(int*)((byte*)self + 20) = (int)((byte*)storage + (int)_Capacity * 28);
        return true;
    }

    /// <summary>
    /// Frees the vertex block, if any, and nulls all three pointers. The array is left empty and
    /// can be reused with BuyVertexStorage.
    /// </summary>
    internal static unsafe void TidyVertexVector(std.gi* self)
    {
        int first = *(int*)((byte*)self + 12);
        if (first != 0)
        {
            delete((void*)first);
        }
        *(int*)((byte*)self + 12) = 0;
        *(int*)((byte*)self + 16) = 0;
        *(int*)((byte*)self + 20) = 0;
    }

    /// <summary>
    /// The count parameter is ignored because the whole block is released with delete. The same
    /// holds for every Deallocate helper in this file.
    /// </summary>
    internal static unsafe void DeallocateVertices(std.gp* self, ObjVertex* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    /// <summary>
    /// Triangle-pointer counterpart of BuyVertexStorage, with 4-byte elements and a different count
    /// limit. A zero capacity leaves the array empty and returns false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool BuyTrianglePointerStorage(std.cv* self, uint _Capacity)
    {
        *(int*)((byte*)self + 12) = 0;
        *(int*)((byte*)self + 16) = 0;
        *(int*)((byte*)self + 20) = 0;
        if (_Capacity == 0u)
        {
            return false;
        }
        // Capacities above this count are passed to bhv() before allocating.
        if (1073741823u < _Capacity)
        {
            bhv();
        }
        ObjTriangle** storage = Allocate((std.gr*)((byte*)self + 8), _Capacity);
        *(int*)((byte*)self + 12) = (int)storage;
        *(int*)((byte*)self + 16) = (int)storage;
        *(int*)((byte*)self + 20) = (int)((byte*)storage + (int)_Capacity * 4);
        return true;
    }

    /// <summary>
    /// Triangle-pointer version of FillSubmeshPointers. It repeats _Val's pointer _Count times and
    /// returns _Ptr + _Count * 4.
    /// </summary>
    internal static unsafe ObjTriangle** FillTrianglePointers(std.cv* self, ObjTriangle** _Ptr, uint _Count, ObjTriangle** _Val)
    {
        ObjTriangle** dest = _Ptr;
        for (uint remaining = _Count; remaining > 0u; remaining--)
        {
            *(int*)dest = *(int*)_Val;
            dest = (ObjTriangle**)((byte*)dest + 4);
        }
        return (ObjTriangle**)((byte*)_Ptr + (int)(_Count * 4u));
    }

    internal static unsafe void DeallocateTrianglePointers(std.gr* self, ObjTriangle** _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    /// <summary>
    /// Mesh map nodes start with the left, parent and right pointers at offsets 0, 4 and 8, so the
    /// stored value begins at byte 12.
    /// </summary>
    internal static unsafe std.at* MeshNodeValue(std.hd._Node* _Pnode)
    {
        return (std.at*)((byte*)_Pnode + 12);
    }

    /// <summary>
    /// The end iterator pairs the map's owner word with the header node, whose pointer lives at
    /// offset 24 of the map.
    /// </summary>
    internal static unsafe std.fz.iterator* MeshMapEnd(std.fz* self, std.fz.iterator* result)
    {
        *(int*)((byte*)result + 4) = *(int*)((byte*)self + 24);
        *(int*)result = *(int*)self;
        return result;
    }

    /// <summary>
    /// Vector3f set nodes use the same three-pointer prefix, so the key begins at byte 12.
    /// </summary>
    internal static unsafe Vector3f* Vector3fNodeValue(std.he._Node* _Pnode)
    {
        return (Vector3f*)((byte*)_Pnode + 12);
    }

    internal static unsafe std.gc.iterator* Vector3fSetEnd(std.gc* self, std.gc.iterator* result)
    {
        *(int*)((byte*)result + 4) = *(int*)((byte*)self + 24);
        *(int*)result = *(int*)self;
        return result;
    }

    /// <summary>
    /// self is unused; the ordering comes entirely from Vector3fLessThan.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool Vector3fLess(std.ce* self, Vector3f* _Left, Vector3f* _Right)
    {
        return Vector3fLessThan(_Left, _Right);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool MeshMapIteratorEqual(std.fz.const_iterator* self, std.fz.const_iterator* _Right)
    {
        // Equality requires both iterators to share the same nonzero container word, and is then
        // decided by their node pointers.
        int container = *(int*)self;
        if (container == 0 || container != *(int*)_Right)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((byte*)self + 4) == *(int*)((byte*)_Right + 4);
    }

    /// <summary>
    /// Returns the raw node pointer held in word 1 of the iterator.
    /// </summary>
    internal static unsafe std.hd._Node* MeshMapIteratorNode(std.fz.const_iterator* self)
    {
        return (std.hd._Node*)(*(int*)((byte*)self + 4));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool Vector3fSetIteratorEqual(std.gc.const_iterator* self, std.gc.const_iterator* _Right)
    {
        int container = *(int*)self;
        if (container == 0 || container != *(int*)_Right)
        {
            _invalid_parameter_noinfo();
        }
        return *(int*)((byte*)self + 4) == *(int*)((byte*)_Right + 4);
    }

    internal static unsafe std.he._Node* Vector3fSetIteratorNode(std.gc.const_iterator* self)
    {
        return (std.he._Node*)(*(int*)((byte*)self + 4));
    }

    internal static unsafe void DeallocateSubmeshPointers(std.gn* self, ObjSubmesh** _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    /// <summary>
    /// The nil flag byte sits at offset 141 of a mesh map node, just after the color byte at 140,
    /// which follows the stored value.
    /// </summary>
    internal static unsafe sbyte* MeshNodeIsNil(std.hd._Node* _Pnode)
    {
        return (sbyte*)((byte*)_Pnode + 141);
    }

    internal static unsafe std.hd._Node** MeshNodeLeft(std.hd._Node* _Pnode)
    {
        return (std.hd._Node**)_Pnode;
    }

    internal static unsafe std.hd._Node** MeshNodeParent(std.hd._Node* _Pnode)
    {
        return (std.hd._Node**)((byte*)_Pnode + 4);
    }

    internal static unsafe std.hd._Node** MeshNodeRight(std.hd._Node* _Pnode)
    {
        return (std.hd._Node**)((byte*)_Pnode + 8);
    }

    /// <summary>
    /// Reads the header node pointer at offset 24 and returns the address of that node's right
    /// slot, which the map uses as its rightmost node.
    /// </summary>
    internal static unsafe std.hd._Node** MeshMapRightmostSlot(std.fz* self)
    {
        return (std.hd._Node**)(*(int*)((byte*)self + 24) + 8);
    }

    /// <summary>
    /// The pair's value is at offset 0, so the pointer is reinterpreted rather than offset.
    /// </summary>
    internal static unsafe std.at* MeshValueFromPair(std.gt* _Val)
    {
        return (std.at*)_Val;
    }

    internal static unsafe void DeallocateMeshNode(std.hk* self, std.hd._Node* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    internal static unsafe void DeallocateVector3f(std.gv* self, Vector3f* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    internal static unsafe void DeallocateVector2f(std.gx* self, Vector2f* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    /// <summary>
    /// In Vector3f set nodes the nil flag is at offset 49, next to the color byte at 48.
    /// </summary>
    internal static unsafe sbyte* Vector3fNodeIsNil(std.he._Node* _Pnode)
    {
        return (sbyte*)((byte*)_Pnode + 49);
    }

    internal static unsafe std.he._Node** Vector3fNodeLeft(std.he._Node* _Pnode)
    {
        return (std.he._Node**)_Pnode;
    }

    internal static unsafe std.he._Node** Vector3fNodeParent(std.he._Node* _Pnode)
    {
        return (std.he._Node**)((byte*)_Pnode + 4);
    }

    internal static unsafe std.he._Node** Vector3fNodeRight(std.he._Node* _Pnode)
    {
        return (std.he._Node**)((byte*)_Pnode + 8);
    }

    /// <summary>
    /// Same header-node layout as the mesh map: the header's right slot at +8 holds the rightmost
    /// node.
    /// </summary>
    internal static unsafe std.he._Node** Vector3fSetRightmostSlot(std.gc* self)
    {
        return (std.he._Node**)(*(int*)((byte*)self + 24) + 8);
    }

    internal static unsafe Vector3f* Vector3fKey(std.gz* _Val)
    {
        return (Vector3f*)_Val;
    }

    internal static unsafe void DeallocateVector3fNode(std.hm* self, std.he._Node* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    internal static unsafe void DeallocateEdgeTriples(std.hb* self, EdgeTriple* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }

    /// <summary>
    /// Delegates the step to bjt and returns the same iterator, so increments can be chained or
    /// tested in place. The other three step helpers follow the same pattern.
    /// </summary>
    internal static unsafe std.fz.const_iterator* IncrementMeshMapIterator(std.fz.const_iterator* self)
    {
        bjt(self);
        return self;
    }

    internal static unsafe std.fz.const_iterator* DecrementMeshMapIterator(std.fz.const_iterator* self)
    {
        bjs(self);
        return self;
    }

    internal static unsafe std.gc.const_iterator* IncrementVector3fSetIterator(std.gc.const_iterator* self)
    {
        bjv(self);
        return self;
    }

    internal static unsafe std.gc.const_iterator* DecrementVector3fSetIterator(std.gc.const_iterator* self)
    {
        bju(self);
        return self;
    }

    internal static unsafe sbyte* MeshNodeColor(std.hd._Node* _Pnode)
    {
        return (sbyte*)((byte*)_Pnode + 140);
    }

    /// <summary>
    /// The header node's parent slot at +4 holds the root for the mesh map.
    /// </summary>
    internal static unsafe std.hd._Node** MeshMapRootSlot(std.fz* self)
    {
        return (std.hd._Node**)(*(int*)((byte*)self + 24) + 4);
    }

    internal static unsafe sbyte* Vector3fNodeColor(std.he._Node* _Pnode)
    {
        return (sbyte*)((byte*)_Pnode + 48);
    }

    internal static unsafe std.he._Node** Vector3fSetRootSlot(std.gc* self)
    {
        return (std.he._Node**)(*(int*)((byte*)self + 24) + 4);
    }

    /// <summary>
    /// Passes the key stored at node offset 12 to bga; the node memory itself is not released here.
    /// </summary>
    internal static unsafe void DestroyVector3fNodeValue(std.hm* self, std.he._Node* _Ptr)
    {
        bga((std.gz*)((byte*)_Ptr + 12));
    }

    /// <summary>
    /// Moves the pointers in [_First, _Last) to _Dest and returns the slot just past the last one
    /// written. memmove_s tolerates overlapping ranges, and the destination size passed equals the
    /// byte count. An empty range copies nothing and returns _Dest.
    /// </summary>
    internal static unsafe ObjTriangle** CopyTrianglePointers(ObjTriangle** _First, ObjTriangle** _Last, ObjTriangle** _Dest)
    {
        int count = (int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = count * 4;
        ObjTriangle** end = (ObjTriangle**)((byte*)_Dest + bytes);
        if (count > 0)
        {
            memmove_s((void*)_Dest, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return end;
    }

    /// <summary>
    /// Same byte move as CopyTrianglePointers. It is used to fill unconstructed space at the
    /// array's tail, and the returned end becomes the new last pointer.
    /// </summary>
    internal static unsafe ObjTriangle** CopyTrianglePointersInto(std.cv* self, ObjTriangle** _First, ObjTriangle** _Last, ObjTriangle** _Ptr)
    {
        uint count = (uint)(int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = (int)count * 4;
        ObjTriangle** end = (ObjTriangle**)((byte*)_Ptr + bytes);
        if (count > 0u)
        {
            memmove_s((void*)_Ptr, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return end;
    }

    internal static unsafe ObjSubmesh** CopySubmeshPointersInto(std.ct* self, ObjSubmesh** _First, ObjSubmesh** _Last, ObjSubmesh** _Ptr)
    {
        uint count = (uint)(int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = (int)count * 4;
        ObjSubmesh** end = (ObjSubmesh**)((byte*)_Ptr + bytes);
        if (count > 0u)
        {
            memmove_s((void*)_Ptr, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return end;
    }

    /// <summary>
    /// Places [_First, _Last) so that it ends at _Dest and returns the new start. For example, 3
    /// pointers ending at _Dest land at _Dest - 12.
    /// </summary>
    internal static unsafe ObjSubmesh** CopySubmeshPointersBackward(ObjSubmesh** _First, ObjSubmesh** _Last, ObjSubmesh** _Dest)
    {
        int count = (int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = count * 4;
        ObjSubmesh** start = (ObjSubmesh**)((byte*)_Dest - bytes);
        if (count > 0)
        {
            memmove_s((void*)start, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return start;
    }

    internal static unsafe ObjTriangle** MoveTrianglePointersInto(std.cv* self, ObjTriangle** _First, ObjTriangle** _Last, ObjTriangle** _Ptr)
    {
        uint count = (uint)(int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = (int)count * 4;
        ObjTriangle** end = (ObjTriangle**)((byte*)_Ptr + bytes);
        if (count > 0u)
        {
            memmove_s((void*)_Ptr, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return end;
    }

    /// <summary>
    /// Backward placement for triangle pointers, with the same arithmetic as
    /// CopySubmeshPointersBackward.
    /// </summary>
    internal static unsafe ObjTriangle** CopyTrianglePointersBackward(ObjTriangle** _First, ObjTriangle** _Last, ObjTriangle** _Dest)
    {
        int count = (int)(((byte*)_Last - (byte*)_First) >> 2);
        int bytes = count * 4;
        ObjTriangle** start = (ObjTriangle**)((byte*)_Dest - bytes);
        if (count > 0)
        {
            memmove_s((void*)start, (uint)bytes, (void*)_First, (uint)bytes);
        }
        return start;
    }

    /// <summary>
    /// Writes *_Val into every 12-byte slot. The loop stops only when dest equals _Last, so the
    /// range must be a whole number of elements.
    /// </summary>
    internal static unsafe void FillVector3f(Vector3f* _First, Vector3f* _Last, Vector3f* _Val)
    {
        float* source = (float*)_Val;
        for (float* dest = (float*)_First; dest != (float*)_Last; dest += 3)
        {
            dest[0] = source[0];
            dest[1] = source[1];
            dest[2] = source[2];
        }
    }

    internal static unsafe void FillVector2f(Vector2f* _First, Vector2f* _Last, Vector2f* _Val)
    {
        float* source = (float*)_Val;
        for (float* dest = (float*)_First; dest != (float*)_Last; dest += 2)
        {
            dest[0] = source[0];
            dest[1] = source[1];
        }
    }

    /// <summary>
    /// The returned start uses whole 8-byte elements only. The copy runs from the top down, so a
    /// destination above an overlapping source is not overwritten before it is read.
    /// </summary>
    internal static unsafe Vector2f* CopyVector2fBackward(Vector2f* _First, Vector2f* _Last, Vector2f* _Dest)
    {
        Vector2f* start = (Vector2f*)((byte*)_Dest - ((((byte*)_Last - (byte*)_First) >> 3) << 3));
        float* source = (float*)_Last;
        float* dest = (float*)_Dest;
        while (source != (float*)_First)
        {
            source -= 2;
            dest -= 2;
            dest[0] = source[0];
            dest[1] = source[1];
        }
        return start;
    }

    internal static unsafe EdgeTriple* CopyEdgeTriplesBackward(EdgeTriple* _First, EdgeTriple* _Last, EdgeTriple* _Dest)
    {
        // Each 60-byte record is copied through AssignEdgeTriple rather than raw bytes, walking backward to
        // allow overlap toward higher addresses.
        EdgeTriple* start = (EdgeTriple*)((byte*)_Dest - ((byte*)_Last - (byte*)_First) / 60 * 60);
        byte* source = (byte*)_Last;
        byte* dest = (byte*)_Dest;
        while (source != (byte*)_First)
        {
            source -= 60;
            dest -= 60;
            AssignEdgeTriple((EdgeTriple*)dest, (EdgeTriple*)source);
        }
        return start;
    }

    /// <summary>
    /// Each 28-byte vertex is copied as one int at offset 0 followed by six floats at offsets 4 to
    /// 27. sourceFloats is set once because the source never moves.
    /// </summary>
    internal static unsafe void FillVertices(ObjVertex* _First, ObjVertex* _Last, ObjVertex* _Val)
    {
        float* sourceFloats = (float*)((byte*)_Val + 4);
        for (byte* dest = (byte*)_First; dest != (byte*)_Last; dest += 28)
        {
            *(int*)dest = *(int*)_Val;
            float* destFloats = (float*)(dest + 4);
            for (int i = 0; i < 6; i++)
            {
                destFloats[i] = sourceFloats[i];
            }
        }
    }

    /// <summary>
    /// Copies *_Val into the slot at _Ptr. A null _Ptr is skipped and not treated as an error. The
    /// finally block frees the slot only if the copy did not complete, because constructed is set
    /// just after it.
    /// </summary>
    internal static unsafe void ConstructVector3f(std.gv* self, Vector3f* _Ptr, Vector3f* _Val)
    {
        void* place = (void*)_Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr != null)
            {
                ((float*)_Ptr)[0] = ((float*)_Val)[0];
                ((float*)_Ptr)[1] = ((float*)_Val)[1];
                ((float*)_Ptr)[2] = ((float*)_Val)[2];
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)_Ptr, place);
            }
        }
    }

    internal static unsafe void ConstructVector2f(std.gx* self, Vector2f* _Ptr, Vector2f* _Val)
    {
        void* place = (void*)_Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr != null)
            {
                ((float*)_Ptr)[0] = ((float*)_Val)[0];
                ((float*)_Ptr)[1] = ((float*)_Val)[1];
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)_Ptr, place);
            }
        }
    }

    /// <summary>
    /// Same construct-or-release pattern, with the 60-byte record initialised through
    /// InitEdgeTriple.
    /// </summary>
    internal static unsafe void ConstructEdgeTriple(std.hb* self, EdgeTriple* _Ptr, EdgeTriple* _Val)
    {
        void* place = (void*)_Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr != null)
            {
                InitEdgeTriple(_Ptr, _Val);
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)_Ptr, place);
            }
        }
    }

    /// <summary>
    /// Copies forward one 28-byte record at a time, the int first and then floats 1 to 6, and
    /// returns the end of the destination. The three tag parameters only select this overload and
    /// are never read.
    /// </summary>
    internal static unsafe ObjVertex* CopyVertices(ObjVertex* _First, ObjVertex* _Last, ObjVertex* _Dest, std.forward_iterator_tag forwardTag, std._Nonscalar_ptr_iterator_tag pointerTag, std._Range_checked_iterator_tag checkedTag)
    {
        byte* source = (byte*)_First;
        byte* dest = (byte*)_Dest;
        while (source != (byte*)_Last)
        {
            *(int*)dest = *(int*)source;
            for (int i = 1; i < 7; i++)
            {
                ((float*)dest)[i] = ((float*)source)[i];
            }
            source += 28;
            dest += 28;
        }
        return (ObjVertex*)dest;
    }

    /// <summary>
    /// Copies 12-byte elements from the top down so that the destination can overlap the source at
    /// higher addresses. It returns the destination start, computed from the number of whole
    /// elements.
    /// </summary>
    internal static unsafe Vector3f* CopyVector3fBackward(Vector3f* _First, Vector3f* _Last, Vector3f* _Dest, std.random_access_iterator_tag randomAccessTag, std._Nonscalar_ptr_iterator_tag pointerTag, std._Range_checked_iterator_tag checkedTag)
    {
        Vector3f* start = (Vector3f*)((byte*)_Dest - ((byte*)_Last - (byte*)_First) / 12 * 12);
        float* source = (float*)_Last;
        float* dest = (float*)_Dest;
        while (source != (float*)_First)
        {
            source -= 3;
            dest -= 3;
            dest[0] = source[0];
            dest[1] = source[1];
            dest[2] = source[2];
        }
        return start;
    }

    /// <summary>
    /// Single-vertex version of ConstructVector3f: the int and six floats are copied unless _Ptr is
    /// null, and the slot is freed only when the copy did not finish.
    /// </summary>
    internal static unsafe void ConstructVertex(ObjVertex* _Ptr, ObjVertex* _Val)
    {
        void* place = (void*)_Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr != null)
            {
                *(int*)_Ptr = *(int*)_Val;
                for (int i = 1; i < 7; i++)
                {
                    ((float*)_Ptr)[i] = ((float*)_Val)[i];
                }
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)_Ptr, place);
            }
        }
    }

    /// <summary>
    /// Orders a pivot candidate into _Mid. _Last is passed to MedianOfThreeEdgeTriples as an
    /// element, so count is one less than the number of records. Above 40, three spread-out triples
    /// are sampled around each end and the middle, and their middles are combined. Example: count
    /// 63 gives step 8, so samples are 8 records (480 bytes) apart.
    /// </summary>
    internal static unsafe void MedianEdgeTriples(EdgeTriple* _First, EdgeTriple* _Mid, EdgeTriple* _Last)
    {
        int count = (int)(((byte*)_Last - (byte*)_First) / 60);
        if (40 < count)
        {
            uint step = (uint)((count + 1) / 8);
            int twoSteps = (int)step * 120;
            int oneStep = (int)step * 60;
            MedianOfThreeEdgeTriples(_First, (EdgeTriple*)((byte*)_First + oneStep), (EdgeTriple*)((byte*)_First + twoSteps));
            MedianOfThreeEdgeTriples((EdgeTriple*)((byte*)_Mid - oneStep), _Mid, (EdgeTriple*)((byte*)_Mid + oneStep));
            EdgeTriple* upper = (EdgeTriple*)((byte*)_Last - oneStep);
            MedianOfThreeEdgeTriples((EdgeTriple*)((byte*)_Last - twoSteps), upper, _Last);
            MedianOfThreeEdgeTriples((EdgeTriple*)((byte*)_First + oneStep), _Mid, upper);
        }
        else
        {
            MedianOfThreeEdgeTriples(_First, _Mid, _Last);
        }
    }

    /// <summary>
    /// Backward vertex copy. It walks both pointers down 28 bytes at a time and returns the lowest
    /// destination written, which is the start of the copied block.
    /// </summary>
    internal static unsafe ObjVertex* CopyVerticesBackward(ObjVertex* _First, ObjVertex* _Last, ObjVertex* _Dest, std.forward_iterator_tag forwardTag, std._Nonscalar_ptr_iterator_tag pointerTag, std._Range_checked_iterator_tag checkedTag)
    {
        byte* source = (byte*)_Last;
        byte* dest = (byte*)_Dest;
        while (source != (byte*)_First)
        {
            source -= 28;
            dest -= 28;
            *(int*)dest = *(int*)source;
            for (int i = 1; i < 7; i++)
            {
                ((float*)dest)[i] = ((float*)source)[i];
            }
        }
        return (ObjVertex*)dest;
    }

    /// <summary>
    /// Sifts _Val up from the hole toward _Top, moving each parent down while EdgeTripleLess holds for parent
    /// and value, and then stores _Val in the final hole.
    /// </summary>
    internal static unsafe void PushHeapEdgeTriple(EdgeTriple* _First, int _Hole, int _Top, EdgeTriple* _Val)
    {
        // Heap parent of index i is (i - 1) / 2; for example, a hole at 5 has parent 2, whose
        // parent is 0. The loop stops once the hole reaches _Top.
        int parent = (_Hole - 1) / 2;
        while (_Top < _Hole)
        {
            EdgeTriple* candidate = (EdgeTriple*)((byte*)_First + parent * 60);
            // A parent that is not less than _Val stops the climb. The larger element under
            // EdgeTripleLess therefore stays nearer the top.
            if (!EdgeTripleLess(candidate, _Val))
            {
                break;
            }
            AssignEdgeTriple((EdgeTriple*)((byte*)_First + _Hole * 60), candidate);
            _Hole = parent;
            parent = (parent - 1) / 2;
        }
        AssignEdgeTriple((EdgeTriple*)((byte*)_First + _Hole * 60), _Val);
    }

    /// <summary>
    /// Thin wrapper around the C runtime _localtime64, forwarding the 64-bit time pointer
    /// unchanged.
    /// </summary>
    internal static unsafe tm* LocalTime(long* _Time)
    {
        return _localtime64(_Time);
    }

    /// <summary>
    /// Thin wrapper around the C runtime _time64.
    /// </summary>
    internal static unsafe long CurrentTime(long* _Time)
    {
        return _time64(_Time);
    }

    /// <summary>
    /// Each component is multiplied in double and then rounded to float. Each component is read
    /// before its own slot is written, so result may be the same vector as rkVector.
    /// </summary>
    internal static unsafe Vector3f* ScaleVector(Vector3f* result, float fScalar, Vector3f* rkVector)
    {
        float* dest = (float*)result;
        float* source = (float*)rkVector;
        dest[0] = (float)((double)source[0] * (double)fScalar);
        dest[1] = (float)((double)source[1] * (double)fScalar);
        dest[2] = (float)((double)source[2] * (double)fScalar);
        return result;
    }

    /// <summary>
    /// Sums the products in y, x, z order in double precision and then rounds once to float.
    /// </summary>
    internal static unsafe float Dot(Vector3f* self, Vector3f* vec)
    {
        float* left = (float*)self;
        float* right = (float*)vec;
        return (float)((double)right[1] * (double)left[1] + (double)right[0] * (double)left[0] + (double)right[2] * (double)left[2]);
    }
}
