/*
 * Maps a type description to a boxed default value. Nullable types and any type not listed get
 * null. Each listed primitive gets a zero of exactly that type, so the boxed value matches the
 * type and not just the number.
 */
using System;
using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.ExpressApp.DC;
using DevExpress.ExpressApp;
using System.Security.Principal;
using System.Security.AccessControl;
namespace DevExpress.ExpressApp.Security
{
    public class DefaultValuesHelper {
        public static object GetDefaultValue(ITypeInfo typeInfo) {
            // Checked first, so a nullable type such as int? yields null instead of 0.
            if(typeInfo.IsNullable) return null;

            if(typeInfo.Type == typeof(Boolean)) return false;

            // Casts keep the boxed type exact: a boxed (Byte)0 does not equal a boxed (Int32)0
            // under Equals.
            if(typeInfo.Type == typeof(Byte)) return (Byte)0;
            if(typeInfo.Type == typeof(Char)) return (Char)'\0';
            if(typeInfo.Type == typeof(Decimal)) return (Decimal)0;
            if(typeInfo.Type == typeof(Double)) return (Double)0;
            if(typeInfo.Type == typeof(Single)) return (Single)0;
            if(typeInfo.Type == typeof(Int32)) return (Int32)0;
            if(typeInfo.Type == typeof(Int64)) return (Int64)0;
            if(typeInfo.Type == typeof(SByte)) return (SByte)0;
            if(typeInfo.Type == typeof(Int16)) return (Int16)0;
            if(typeInfo.Type == typeof(UInt32)) return (UInt32)0;
            if(typeInfo.Type == typeof(UInt16)) return (UInt16)0;
            if(typeInfo.Type == typeof(UInt64)) return (UInt64)0;

            // Reached for every other type, including String, DateTime, enums and classes.
            return null;
        }
    }
}
