/*
 * Pairs a MarshalByRefObject owner with a MemberInfo; nothing here checks that they belong
 * together.
 */
namespace ReflectionRecords {
  using System;
  using System.Reflection;
  using System.Runtime.InteropServices;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct ReflectionRecord {
      public MarshalByRefObject Owner;
      public MemberInfo Member;
    } // ReflectionRecord
} // ReflectionRecords
