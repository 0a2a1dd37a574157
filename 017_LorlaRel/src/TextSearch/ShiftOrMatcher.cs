/*
 * Matches text against a pattern in which '%' stands for any run of characters and '_' for any
 * single character, using a shift-or bit state. Compile builds a mask for each character and
 * Matches runs those masks over upper-cased input. Pattern position p maps to bit 31-p of a uint,
 * and a clear bit means the text so far matches the pattern up to that position. Compile must run
 * before Matches, and the masks persist between calls, so one compiled pattern can test many
 * values.
 */
namespace TextSearch
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Vcl;

  internal class ShiftOrMatcher
  {
    /// <summary>
    /// Makes sure the static initializer of GisSqlQuery has run first.
    /// </summary>
    static ShiftOrMatcher()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSqlQuery).TypeHandle);
    }

    /// <summary>
    /// Starts each Matches call at 0x7FFFFFFF, where only the position-0 bit is clear; it is all
    /// ones once no position can match.
    /// </summary>
    internal uint State;
    /// <summary>
    /// Clear bits mark positions followed by '%', whose matched state survives any further
    /// character.
    /// </summary>
    internal uint WildcardMask;
    /// <summary>
    /// Only the bit of the last pattern position is set.
    /// </summary>
    internal uint AcceptMask;

    /// <summary>
    /// One mask per UTF-16 code unit, so any char indexes the array directly; a clear bit means the
    /// char fits that pattern position.
    /// </summary>
    internal uint[] CharMasks = new uint[65536];

    public ShiftOrMatcher()
      : base()
    {
    }

    /// <summary>
    /// Resets every mask to all ones and then walks the pattern. A '%' clears the bit of the
    /// position before it in WildcardMask without advancing position, a '_' collects its bit in
    /// anyCharMask, and any other char clears its bit in that char's own mask. Example 'A_C': A
    /// takes bit 30, '_' takes bit 29, C takes bit 28, and AcceptMask becomes 0x10000000. A null
    /// pattern acts like an empty one.
    /// </summary>
    public void Compile([In] string pattern)
    {
      int index = 0;
      do
      {
        CharMasks[index] = uint.MaxValue;
        index++;
      }
      while((index) != 65536);
      uint anyCharMask = uint.MaxValue;
      WildcardMask = uint.MaxValue;
      int position = 1;
      index = 0;
      while(index < (((pattern != null ? pattern.Length : 0))))
      {
        index++;
        char ch = pattern[index - 1];
        switch(ch)
        {
          case '%':
            // A leading '%' clears bit 31, so the empty-prefix state persists and any leading text
            // is skipped.
            WildcardMask &= PositionMask(position - 1);
            continue;
          case '_':
            anyCharMask &= PositionMask(position);
            break;
          default:
            CharMasks[(int)(pattern[index - 1])] &= PositionMask(position);
            break;
        }
        position++;
      }
      // position-1 is the last literal or '_' position, because '%' never advances position.
      AcceptMask = ~PositionMask(position - 1);
      // The 65536 masks are narrowed only when the pattern contains a '_', which lets every char
      // match those positions.
      if(anyCharMask != uint.MaxValue)
      {
        index = 0;
        do
        {
          CharMasks[index] &= anyCharMask;
          index++;
        }
        while((index) != 65536);
      }
    }

    /// <summary>
    /// A null variant or empty text returns false, even for a pattern of '%' alone, because the
    /// loop runs only when there is at least one character. For each character, a state bit clears
    /// if the previous position matched and the char fits this one (shifted), or if the bit was
    /// already clear at a '%' position (open). Success needs the accept bit clear at the final
    /// character; an all-ones State ends the loop early with false.
    /// </summary>
    public bool Matches([In][Variant] object value)
    {
      bool Result = false;
      
      if(!(Elrevia.Vcl.Units.Variants.VarIsNull(value)))
      {
        string text = Elrevia.Vcl.VariantHelper.op_Implicit(value);
        string upperText;
        // The text is upper-cased when bdb of text and null is nonzero, and replaced by an empty
        // string otherwise; pattern characters stay as Compile stored them.
        if(((Elrevia.Delphi.Units.System.bdb(text, null))) != 0)
        {
          upperText = text.ToUpper();
        }
        else
        {
          upperText = "";
        }
        State = 2147483647;
        int length = (upperText == null ? 0 : upperText.Length);
        int position = 1;
        if(length >= position)
        {
          do
          {
            // Tracing 'ABC' against 'A_C', State goes 0xBFFFFFFF, 0xDFFFFFFF, 0xEFFFFFFF; bit 28
            // is clear at the last character, so the result is true.
            uint shifted = (State >> 1) | CharMasks[(int)(upperText[position - 1])];
            uint open = State | WildcardMask;
            State = shifted & open;
            if(State == uint.MaxValue)
              break;
            if((State & AcceptMask) == 0 && position == length)
            {
              Result = true;
              break;
            }
            position = position + 1;
          }
          while(position != length + 1);
        }
      }
      return Result;
    }

    /// <summary>
    /// This and the following instance and static helpers forward this object or the given class
    /// reference unchanged to TObjectHelper.
    /// </summary>
    public void FreeInstance()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef GetClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    [TMethodAttribute(4u)]
    public static string GetClassName(ShiftOrMatcher.ShiftOrMatcherMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
    }

    [TMethodAttribute(4u)]
    public static bool IsClassNamed(ShiftOrMatcher.ShiftOrMatcherMeta classRef, [In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
    }

    [TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef GetClassParent(ShiftOrMatcher.ShiftOrMatcherMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
    }

    [TMethodAttribute(4u)]
    public static System.Type GetClassInfo(ShiftOrMatcher.ShiftOrMatcherMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
    }

    [TMethodAttribute(4u)]
    public static bool DerivesFrom(ShiftOrMatcher.ShiftOrMatcherMeta classRef, Elrevia.Delphi.ClassRef parent)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
    }

    [TMethodAttribute(4u)]
    public static System.Reflection.MemberInfo FindMethod(ShiftOrMatcher.ShiftOrMatcherMeta classRef, [In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
    }

    [TMethodAttribute(4u)]
    public static string GetMethodName(ShiftOrMatcher.ShiftOrMatcherMeta classRef, System.Reflection.MemberInfo method)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
    }

    public object GetFieldAddress([In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
    }

    public void DispatchMessage(ref object message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
    }

    /// <summary>
    /// Gives all ones except bit 31-bit: PositionMask(0) is 0x7FFFFFFF and PositionMask(3) is
    /// 0xEFFFFFFF.
    /// </summary>
    private static uint PositionMask([In] int bit)
    {
      uint Result;
      
      Result = ~((unchecked((uint)(-2147483648))) >> bit);
      return Result;
    }

    #region ShiftOrMatcherMeta

    /// <summary>
    /// Its static constructor creates Instance and then forces the static initializer of
    /// ShiftOrMatcher; CreateInstance returns a matcher that has not been compiled.
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ShiftOrMatcherMeta : Elrevia.Delphi.ClassRef
    {
      public static ShiftOrMatcher.ShiftOrMatcherMeta Instance;

      public ShiftOrMatcherMeta()
      {
        FInstanceTypeHandle = typeof(ShiftOrMatcher).TypeHandle;
      }

      static ShiftOrMatcherMeta()
      {
        Instance = new ShiftOrMatcher.ShiftOrMatcherMeta();
        RuntimeHelpers.RunClassConstructor(typeof(ShiftOrMatcher).TypeHandle);
      }

      #region CreateInstance

      public virtual object CreateInstance()
      {
        object Result = new ShiftOrMatcher();
        return Result;
      }

      #endregion
    }

    #endregion
  }
}
