/*
 * Fixed-size array wrappers with 1-based indexers over 0-based storage. CharTable and IntTable
 * each hold 128 elements and IntBuffer holds 64. ScreenBuffer stacks 64 CharTable rows into a 64
 * by 128 character grid, and FieldMatrix stacks 128 IntTable rows into a 128 by 128 integer grid.
 * Clone copies every element into a new wrapper. The op_Equality and op_Inequality methods compare
 * two wrappers position by position.
 */
using System;
using System.Collections;
using System.Collections.Generic; 
using System.Runtime.CompilerServices;

namespace zmeyka
{
public sealed partial class CharTable : IEnumerable, IEnumerable<char>
{
  public char[] NullBasedArray;
  
  public CharTable Clone()
  {
    CharTable clone = new CharTable();
    // The constructor allocates a fresh 128-element array, so the clone shares no storage with the
    // source.
    Array.Copy(NullBasedArray, clone.NullBasedArray, 128);
    return clone;
  }
  
  
  [IndexerName("index")]
  internal char this[int position]
  {
    // Position 1 reads NullBasedArray[0] and 128 reads [127]; 0 or 129 throws
    // IndexOutOfRangeException.
    get => NullBasedArray[position - 1];
    set => NullBasedArray[position - 1] = value;
  }
  
  public System.Collections.IEnumerator GetEnumerator()
  {
    // Yields all 128 slots in storage order, including unset '\0' ones.
    return this.NullBasedArray.GetEnumerator();
  }
  
  IEnumerator<char> IEnumerable<char>.GetEnumerator() => ((IEnumerable<char>) this.NullBasedArray).GetEnumerator();
  
  
  public  CharTable() => this.NullBasedArray = new char[128];
  
  
  
  /// <summary>
  /// Stops and returns false at the first differing slot; a null argument throws
  /// NullReferenceException.
  /// </summary>
  public static bool op_Equality(CharTable a, CharTable b)
  {
    for (int index = 0; index < 128; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) return false;
    }
    return true;
  }
  
  /// <summary>
  /// Returns true at the first difference and false only when all 128 slots match.
  /// </summary>
  public static bool op_Inequality(CharTable a, CharTable b)
  {
    for (int index = 0; index < 128; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) 
      	return true;
    }
    return false;
  }
}

public sealed partial class IntTable : IEnumerable, IEnumerable<int>
{
  public int[] NullBasedArray;
  
  public IntTable Clone()
  {
    IntTable clone = new IntTable();
    // Copies all 128 ints into the new array, so later writes to either table leave the other
    // unchanged.
    Array.Copy(NullBasedArray, clone.NullBasedArray, 128);
    return clone;
  }
  
  
  [IndexerName("index")]
  internal int this[int position]
  {
    // Valid positions run from 1 to 128, shifted down by one for storage.
    get => NullBasedArray[position - 1];
    set => NullBasedArray[position - 1] = value;
  }
  
  public System.Collections.IEnumerator GetEnumerator()
  {
    return this.NullBasedArray.GetEnumerator();
  }
  
  IEnumerator<int> IEnumerable<int>.GetEnumerator() => ((IEnumerable<int>) this.NullBasedArray).GetEnumerator();
  
  
  public  IntTable() => this.NullBasedArray = new int[128];
  
  
  
  public static bool op_Equality(IntTable a, IntTable b)
  {
    for (int index = 0; index < 128; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) 
      	return false;
    }
    return true;
  }
  
  public static bool op_Inequality(IntTable a, IntTable b)
  {
    for (int index = 0; index < 128; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) 
      	return true;
    }
    return false;
  }
}

public sealed partial class IntBuffer : IEnumerable, IEnumerable<int>
{
  public int[] NullBasedArray;
  
  public IntBuffer Clone()
  {
    IntBuffer clone = new IntBuffer();
    // Copies just 64 elements, matching this buffer's smaller size.
    Array.Copy(NullBasedArray, clone.NullBasedArray, 64);
    return clone;
  }
  
  
  [IndexerName("index")]
  internal int this[int position]
  {
    // Valid positions run from 1 to 64 here, not 128.
    get => NullBasedArray[position - 1];
    set => NullBasedArray[position - 1] = value;
  }
  
  public System.Collections.IEnumerator GetEnumerator()
  {
    return this.NullBasedArray.GetEnumerator();
  }
  
  IEnumerator<int> IEnumerable<int>.GetEnumerator() => ((IEnumerable<int>) this.NullBasedArray).GetEnumerator();
  
  
  public  IntBuffer() => this.NullBasedArray = new int[64];
  
  
  
  /// <summary>
  /// Compares only the 64 slots and returns false on the first mismatch.
  /// </summary>
  public static bool op_Equality(IntBuffer a, IntBuffer b)
  {
    for (int index = 0; index < 64; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) 
      	return false;
    }
    return true;
  }
  
  public static bool op_Inequality(IntBuffer a, IntBuffer b)
  {
    for (int index = 0; index < 64; ++index)
    {
      if (a.NullBasedArray[index] != b.NullBasedArray[index]) 
      	return true;
    }
    return false;
  }
}

public sealed partial class ScreenBuffer
{
  public CharTable[] NullBasedArray;
  
  
  /// <summary>
  /// Row 1 is the top console row of the field; the valid range is 1 to 64.
  /// </summary>
  [IndexerName("index")]
  internal CharTable this[int position]
  {
    // Returns the stored row object itself, so writes such as buffer[r][c] = x change the grid in
    // place.
    get => NullBasedArray[position - 1];
  }
  
  
  public  ScreenBuffer()
  {
    this.NullBasedArray = new CharTable[64];
    // Gives each row its own CharTable; without this loop every row would be null.
    for (int index = 0; index < 64; ++index) this.NullBasedArray[index] = new CharTable();
  }
}

public sealed partial class FieldMatrix
{
  public IntTable[] NullBasedArray;
  
  
  /// <summary>
  /// Row 1 is the top field row; the valid range is 1 to 128.
  /// </summary>
  [IndexerName("index")]
  internal IntTable this[int position]
  {
    get => NullBasedArray[position - 1];
  }
  
  
  public  FieldMatrix()
  {
    this.NullBasedArray = new IntTable[128];
    // Gives each of the 128 rows its own IntTable, so a write to one row never shows up in
    // another.
    for (int index = 0; index < 128; ++index) this.NullBasedArray[index] = new IntTable();
  }
}

}
