using System;
using System.ComponentModel;
using Microsoft.VisualBasic;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// 型の変換を行う関数を提供します。
    /// </summary>
    public static class Cast
    {
        #region <Method>

        /// <summary>
        /// 値を指定した型に変換します。
        /// 
        /// 値には、オブジェクトが格納されている必要があります。
        /// </summary>
        /// <param name="value">
        /// キャストする値が入ったオブジェクト。
        /// </param>
        /// <param name="type">
        /// 変換する型を表すパラメータ。
        /// </param>
        /// <returns>
        /// 指定した型にキャストされた値が格納されたオブジェクト。
        /// </returns>
        /// <exception cref="InvalidCastException">
        /// キャスト処理に失敗した場合は、
        /// このクラスを返します。
        /// </exception>
        public static dynamic DynamicCast(dynamic value, Type type)
        {
            // The conversion is bound at run time, so a failure surfaces here as an exception
            // rather than at compile time.
            return Conversion.CTypeDynamic(
                value,
                type);
        }

        /// <summary>
        /// 値を指定した型に変換します。
        /// 
        /// 値には、オブジェクトが格納されている必要があります。
        /// </summary>
        /// <typeparam name="T">
        /// 変換する型。
        /// </typeparam>
        /// <param name="value">
        /// キャストする値が入ったオブジェクト。
        /// </param>
        /// <returns>
        /// 指定した型にキャストされた値が格納されたオブジェクト。
        /// </returns>
        /// <exception cref="InvalidCastException">
        /// キャスト処理に失敗した場合は、
        /// このクラスを返します。
        /// </exception>
        public static T DynamicCast<T>(
            dynamic value)
        {
            // The explicit cast to T is still needed because CTypeDynamic returns object; a
            // mismatch throws InvalidCastException.
            return (T)Conversion.CTypeDynamic(
                value,
                typeof(T));
        }

        /// <summary>
        /// 汎用タイプへのキャストを行います。
        /// </summary>
        /// <typeparam name="T">
        /// 変換する型の型。
        /// </typeparam>
        /// <param name="obj">
        /// 変換するオブジェクト。
        /// </param>
        /// <param name="result">
        /// 変換された値。
        /// </param>
        /// <returns>
        /// 変換できるオブジェクトだったかどうか。
        /// </returns>
        public static bool TryCast<T>(
            this object obj,
            out T result)
        {
            // Every path that returns false leaves result at default(T), so callers must check the
            // return value before using it.
            result =
                default(T);

            // An exact or derived type match is taken directly, before any converter lookup.
            if (obj is T)
            {
                result = (T)obj;
                return true;
            }
            else
            {
                if (obj == null)
                {
                    // A null source succeeds only for reference types, with result staying null;
                    // for value types it fails.
                    return !typeof(T).IsValueType;
                }
                else
                {
                    // Conversion falls back to the TypeConverter for T, so string to int and
                    // similar pairs succeed here; a failing ConvertFrom returns false.
                    var converter = TypeDescriptor.GetConverter(typeof(T));
                    if (converter.CanConvertFrom(obj.GetType()))
                    {
                        try
                        {
                            result = (T)converter.ConvertFrom(obj);
                        }
                        catch (Exception)
                        {
                            return false;
                        }
                    }
                    else return false;

                    return true;
                }
            }
        }

        #endregion
    }
}
