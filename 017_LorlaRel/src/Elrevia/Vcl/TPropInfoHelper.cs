using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using TTypeData = Elrevia.Vcl.Units.TTypeData;
using TTypeInfoHelper = Elrevia.Vcl.Units.TTypeInfoHelper;
namespace Elrevia.Vcl
{
	/// <summary>
	/// Class helper for <see cref="System.Reflection.MemberInfo">TPropInfo</see> class.
	/// </summary>
	/// <remarks>
	/// <para>
	/// The TPropInfo class parallels the old TPropInfo record type that was passed by reference
	/// to several of the routines in Types.
	/// </para>
	/// <para>The class store information about the type of a published property.</para>
	/// </remarks>
	[CLSCompliant(false)]
	[ComVisible(false)]
	[TClassHelper(typeof(MemberInfo))]
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
	public class TPropInfoHelper: TClassHelperBase
	{

		/// <summary>
		/// Virtual constructor. Initialzes new instance of TPropInfo class.
		/// </summary>
		public TPropInfoHelper()
		{
		} // TPropInfoHelper.Create

        static TPropInfoHelper()
        {
        }
        #region f1344
        /// <Description>
        /// <para>The PropType function obtains the type information of the property</para>
        /// <para>specified by the TPropInfo class.</para>
        /// </Description>
        /// <Parameters Name="Self"><para>Instance of TPropInfo class.</para></Parameters>
        /// <Returns><para>The type information of the property specified by PropInfo.</para></Returns>
        /// <Remarks>
        /// <para>
        /// PropType is a useful function to returns the property type stored	in the
        /// property information so your code can use it in further processing it.
        /// </para>
        /// </Remarks>
        [TMethodAttribute(32U)]
        public static System.Type TypeInfo(System.Reflection.MemberInfo Self)
        {
            System.Type Result;
            if (Self is PropertyInfo)
                Result = (Self as PropertyInfo).PropertyType;
            else if (Self is EventInfo)
                Result = (Self as EventInfo).EventHandlerType;
            else
            {
                Elrevia.Vcl.Units.TypInfo.ThrowInvalidPropertyType(Self.Name);
                Result = null ;
            }
            Result = Elrevia.Vcl.Units.TypInfo.GetAliasTarget(Result, Self);
            return Result;
        }
        #endregion f1344


        #region f1343
        /// <Description>
        /// <para>The PropType function obtains the type information of the property</para>
        /// <para>specified by the TPropInfo class.</para>
        /// </Description>
        /// <Parameters Name="Self"><para>Instance of TPropInfo class.</para></Parameters>
        /// <Returns><para>The type information of the property specified by PropInfo.</para></Returns>
        /// <Remarks>
        /// <para>
        /// PropType is a useful function to returns the property type stored	in the
        /// property information so your code can use it in further processing it.
        /// </para>
        /// </Remarks>
        [TMethodAttribute(32U)]
        public static System.Type PropType(System.Reflection.MemberInfo Self)
        {
            System.Type Result = TypeInfo(Self);
            return Result;
        }
        #endregion f1343


        #region f1342
        /// <Description>
        /// <para>Getter function for TypeData property of a class of type</para>
        /// <para>TPropInfo.	</para>
        /// </Description>
        /// <Parameters Name="Self"><para>Instance of a class of type TPropInfo.	</para></Parameters>
        /// <Returns><para>TypeData property of the instance.</para></Returns>
        /// <Remarks>
        /// <para>
        ///	Returns the type data of a specified property whose type information and type data such as
        ///	enumeration or object types are returned by the functions.
        /// </para>
        /// <para>
        /// The TTypeData class paralles other type of data which were previously stored as  complex
        /// records in Delphi.
        /// </para>
        /// </Remarks>
        [TMethodAttribute(32U)]
        public static TTypeData TypeData(System.Reflection.MemberInfo Self)
        {
            TTypeData Result = TTypeInfoHelper.TypeData(TypeInfo(Self));
            return Result;
        }
        #endregion f1342


        #region f1340
        /// <Description>
        /// <para>The TypeKind function obtains the kind of the type of the property</para>
        /// <para>specified by the TPropInfo class.</para>
        /// </Description>
        /// <Parameters Name="Self"><para>Instance of TPropInfo class.</para></Parameters>
        /// <Returns><para>The type kind of the property specified by PropInfo.</para></Returns>
        [TMethodAttribute(32U)]
        public static TTypeKind TypeKind(System.Reflection.MemberInfo Self)
        {
            TTypeKind Result = TTypeInfoHelper.TypeKind(TypeInfo(Self));
            return Result;
        }
        #endregion f1340


        /// <Description>Type information for the property.</Description>
        [TMethodAttribute(129U)]
        public System.Type GetPropertyType()
        {
            System.Type Result = PropType(FInstance as System.Reflection.MemberInfo);
            return Result;
        } // TPropInfoHelper.GetPropType


        #region f1342
        /// <Description>
        /// <para>Getter function for TypeData property of a class of type</para>
        /// <para>TPropInfo.	</para>
        /// </Description>
        /// <Returns><para>TypeData property of the instance.</para></Returns>
        /// <Remarks>
        /// <para>
        ///	Returns the type data of a specified property whose type information and type data such as
        ///	enumeration or object types are returned by the functions.
        /// </para>
        /// <para>
        /// The TTypeData class paralles other type of data which were previously stored as  complex
        /// records in Delphi.
        /// </para>
        /// </Remarks>
        [TMethodAttribute(129U)]
        public TTypeData GetPropertyTypeData()
        {
            TTypeData Result = TypeData(FInstance as System.Reflection.MemberInfo);
            return Result;
        } // TPropInfoHelper.GetTypeData
        #endregion f1342


        /// <Description>Obtains the type information of the property (aka kind)</Description>
        [TMethodAttribute(129U)]
        public TTypeKind GetPropertyTypeKind()
        {
            TTypeKind Result = TypeKind(FInstance as System.Reflection.MemberInfo);
            return Result;
        } // TPropInfoHelper.GetTypeKind


        /// <Description>PropInfo.Type.</Description>
        [TMethodAttribute(129U)]
        public System.Type GetPropertyTypeInfo()
        {
            System.Type Result = TypeInfo(FInstance as System.Reflection.MemberInfo);
            return Result;
        } // TPropInfoHelper.PropInfoType


    } // Elrevia.Vcl.TPropInfoHelper
} // Elrevia.Vcl
