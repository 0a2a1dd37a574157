/*
 * Implements a bounded last-in-first-out stack of ItemTypes.ItemRecord values over an array that
 * is resized to count on each Push. Push stores at the top, Peek reads the top without removing
 * it, and Pop lowers count and returns the element it uncovers. Clear only resets count. Peek and
 * Pop do not check for emptiness, so callers test IsEmpty or Count first. The other members pass
 * this object, or the nested ItemStackMetaclass, to TObjectHelper.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl.Units;

namespace Stacks {
	internal class ItemStack {
		/// <summary>
		/// Null until the first Push; after a Pop or Clear its length can exceed count, and slots
		/// above count keep their old values.
		/// </summary>
		public ItemTypes.ItemRecord[] items;
		public int                    count;

		static ItemStack(){
		}

		public ItemStack(){
		}

		/// <summary>
		/// The array is kept as it is; the next Push resizes it to length 1.
		/// </summary>
		public void Clear(){
			count = 0;
		}

		/// <summary>
		/// The test uses &lt;= so that a negative count also reads as empty.
		/// </summary>
		public bool IsEmpty(){
			bool result;
			result = count <= 0;
			return result;
		}

		public void Push(ItemTypes.ItemRecord b){
			// Increment first, then check: with 510 items a push makes count 511, which is reset
			// to 510 before SysUtils.Abort, so the stack holds at most 510 items.
			count++;
			if (count >= 511) {
				count = 510;
				SysUtils.Abort();
			}
			// Array.Resize creates the array when items is null and otherwise sets its length to
			// count, keeping the existing entries.
			Array.Resize(ref items, count);
			items[count - 1] = b;
		}

		public ItemTypes.ItemRecord Peek(){
			ItemTypes.ItemRecord result;
			// On an empty stack this index is -1, or items is still null before the first Push, so
			// the read fails.
			result = items[count - 1];
			return result;
		}

		public ItemTypes.ItemRecord Pop(){
			ItemTypes.ItemRecord result;
			// count drops before the read, so a Pop on an empty stack leaves count negative when
			// the index fails.
			count--;
			result = items[count];
			return result;
		}

		[Browsable(false)]
		public int Count {
			get {
				int result;
				result = count;
				return result;
			}
		}

		public void Destroy(){
			TObjectHelper.Free( this ) ;
		}

		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClassType(){
			ClassRef result;
			result = TObjectHelper.ClassType( this ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static string GetClassName(ItemStackMetaclass b){
			string result;
			result = TObjectHelper.ClassName( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsClassNamed(ItemStackMetaclass b,
		                                string             c){
			bool result;
			result = TObjectHelper.ClassNameIs( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetParentClass(ItemStackMetaclass b){
			ClassRef result;
			result = TObjectHelper.ClassParent( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static Type GetClassInfo(ItemStackMetaclass b){
			Type result;
			result = TObjectHelper.ClassInfo( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsDerivedFrom(ItemStackMetaclass b,
		                                 ClassRef           c){
			bool result;
			result = TObjectHelper.InheritsFrom( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo FindMethod(ItemStackMetaclass                 b,
		                                                      string                             c){
			System.Reflection.MemberInfo result;
			result = TObjectHelper.MethodAddress( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static string GetMethodName(ItemStackMetaclass                 b,
		                                   System.Reflection.MemberInfo       c){
			string result;
			result = TObjectHelper.MethodName( b , c ) ;
			return result;
		}

		public object GetFieldReference(string b){
			object result;
			result = TObjectHelper.FieldAddress( this , b ) ;
			return result;
		}

		public void DispatchMessage(ref object b){
			TObjectHelper.Dispatch( this , ref b ) ;
		}
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class ItemStackMetaclass : ClassRef {
			public static ItemStackMetaclass Instance;
			public ItemStackMetaclass(){
				FInstanceTypeHandle = typeof ( ItemStack ).TypeHandle;
			}

			static ItemStackMetaclass(){
				Instance = new ItemStackMetaclass ();
			}

			public virtual object CreateInstance(){
				object result;
				result = new ItemStack() ;
				return result;
			}
		}
	}
}
