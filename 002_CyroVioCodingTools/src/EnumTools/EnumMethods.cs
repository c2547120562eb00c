using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using CyroVio.SelvaRel;
#pragma warning disable IDE1006 // Naming Styles

namespace CyroVio.CodingTools.EnumTools
{
    /// <summary>
    /// Helper methods for working with enumerations.
    /// </summary>
    public static class EnumMethods
    {
        /// <summary>
        /// Gets the values of an enumeration as an array of <typeparamref name="TEnum"/> type rather than a generic array.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type.</typeparam>
        /// <returns>Typed array of <typeparamref name="TEnum"/>.</returns>
        public static TEnum[] GetValues<TEnum>()
          where TEnum : System.Enum
        {
            // Enum.GetValues returns an array whose element type is TEnum, which makes this cast
            // valid.
            return (TEnum[])System.Enum.GetValues(typeof(TEnum));
        }

        /// <summary>
        /// Returns a typed enumeration of enumeration <typeparamref name="TEnum"/> possible values, excluding <paramref name="excludedEnum"/>. Useful for binding list/combox boxes.
        /// </summary>
        /// <typeparam name="TEnum">Target enumeration.</typeparam>
        /// <param name="excludedEnum"><typeparamref name="TEnum"/> value to exclude from return.</param>
        /// <returns>Values of <typeparamref name="TEnum"/> excluding <paramref name="excludedEnum"/>.</returns>
        public static IEnumerable<TEnum> GetValues<TEnum>(TEnum excludedEnum)
          where TEnum : System.Enum
        {
            // EqualityComparer is used because the generic Enum constraint gives no == operator.
            return GetValues<TEnum>().Where(all => !EqualityComparer<TEnum>.Default.Equals(all, excludedEnum));
        }

        /// <summary>
        /// Returns a typed enumeration of enumeration <typeparamref name="TEnum"/> possible values, excluding those passed in as <paramref name="excludedEnums"/>. Useful for binding list/combox boxes.
        /// </summary>
        /// <typeparam name="TEnum">Target enumeration.</typeparam>
        /// <param name="excludedEnums">A sequence of <typeparamref name="TEnum"/> values to exclude from return.</param>
        /// <returns>Values of <typeparamref name="TEnum"/> excluding those specified as <paramref name="excludedEnums"/>.</returns>
        public static IEnumerable<TEnum> GetValues<TEnum>(IEnumerable<TEnum> excludedEnums)
          where TEnum : System.Enum
        {
            // excludedEnums is re-enumerated for every value, and a null sequence throws when the
            // result is enumerated, not when this method is called.
            return GetValues<TEnum>().Where(all => !excludedEnums.Contains(all));
        }

        /// <summary>
        /// Gets a IReadOnlyList of the values of an enumeration as an array of <see langword="string"/> types in the different formats.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type.</typeparam>
        /// <param name="allLower">If <see langword="true"/>, returns all of the values in lower-case.</param>
        /// <returns>Typed array of <typeparamref name="TEnum"/> friendly names as a <see langword="string"/> data type.</returns>
        public static IReadOnlyList<string> GetValueNames<TEnum>(bool allLower) where TEnum : System.Enum
        {
            var ret = new List<string>();

            foreach(string s in Enum.GetNames(typeof(TEnum)))
            {
                if(allLower)
                {
                    // ToLower uses the current culture, so the result can depend on culture
                    // settings.
                    ret.Add(s.ToLower());
                }
                else
                {
                    ret.Add(s);
                }
            }

            return ret.AsReadOnly();
        }

        /// <summary>
        /// Checks to see whether the passed <typeparamref name="TEnum"/> value exists.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration to check for existence.</typeparam>
        /// <param name="name">Candidate string to convert to <typeparamref name="TEnum"/> value.</param>
        /// <param name="ignoreCase"><see langword="true"/> if values should be case-insensitively compared.</param>
        /// <returns><see langword="true"/> if <paramref name="name"/> is a value name of <typeparamref name="TEnum"/>; otherwise, <see langword="false"/>.</returns>
        public static bool IsEnumName<TEnum>(string name, bool ignoreCase) where TEnum : System.Enum
        {
            return IsEnumName<TEnum>(name, ignoreCase, false);
        }

        /// <summary>
        /// Checks to see whether the passed <typeparamref name="TEnum"/> value exists.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration to check for existence.</typeparam>
        /// <param name="name">Candidate string to convert to <typeparamref name="TEnum"/> value.</param>
        /// <param name="ignoreCase"><see langword="true"/> if values should be case-insensitively compared.</param>
        /// <param name="ignoreSpacesInName"><see langword="true"/> if spaces in <paramref name="name"/> should be removed for comparison.</param>
        /// <returns><see langword="true"/> if <paramref name="name"/> is a value name of <typeparamref name="TEnum"/>; otherwise, <see langword="false"/>.</returns>
        public static bool IsEnumName<TEnum>(string name, bool ignoreCase, bool ignoreSpacesInName)
            where TEnum : System.Enum
        {
            // A null name throws here when ignoreSpacesInName is true.
            string nameImpl = ignoreSpacesInName ? name.Replace(" ", string.Empty) : name;
            // Only declared names match. Numeric strings and combined flag names return false.
            return System.Enum.GetNames(typeof(TEnum)).Any(s => string.Equals(nameImpl, s, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal));
        }

        /// <summary>
        /// Gets the friendlyName associated with each value from an enumeration.
        /// </summary>
        /// <typeparam name="TEnum">An <see langword="enum"/> to retrieve values from.</typeparam>
        /// <returns>Each item from enum <typeparamref name="TEnum"/>.</returns>
        public static IReadOnlyList<string> GetFriendlyNames<TEnum>()
            where TEnum : struct, System.Enum
        {
            var list = new List<string>();

            // An enum type with duplicate values yields one entry per value in the array that
            // GetValues returns.
            foreach(TEnum item in Enum.GetValues(typeof(TEnum)).Cast<TEnum>())
            {
                list.Add(item.FriendlyName());
            }

            return list.AsReadOnly();
        }

        /// <summary>
        /// Gets the friendlyName strings associated with each value from an enumeration.
        /// </summary>
        /// <typeparam name="TEnum">An <see langword="enum"/> to retrieve values from.</typeparam>
        /// <param name="excludeNone">If <see langword="true"/>, excludes the enumeration with the valuename "None", if present.</param>
        /// <returns>Each item from enum <typeparamref name="TEnum"/>.</returns>
        public static IReadOnlyList<string> GetFriendlyNames<TEnum>(bool excludeNone)
            where TEnum : struct, System.Enum
        {
            var list = new List<string>();

            foreach(TEnum item in Enum.GetValues(typeof(TEnum)).Cast<TEnum>())
            {
                // The None check uses the value's ToString name, not its friendly name, and
                // ignores case.
                if(!excludeNone || !string.Equals(item.ToString(), "None", StringComparison.OrdinalIgnoreCase))
                {
                    list.Add(item.FriendlyName());
                }
            }

            return list.AsReadOnly();
        }

        /// <summary>
        /// Returns an enumeration name that matches the passed <see langword="string"/> value. 
        /// </summary>
        /// <param name="value">The value being tested.</param>
        /// <param name="enumType">The enumeration type whose values are being tested.</param>
        /// <returns>An enumeration value that matches the passed string.</returns>
        public static object FindByString(string value, Type enumType)
        {
            // A null enumType throws NullReferenceException here before the type check.
            if(!enumType.IsEnum)
            {
                throw new ArgumentException("Param 2 must be an enumeration type!");
            }

            // A null, empty or whitespace string means no match and returns null, not an
            // exception.
            if(string.IsNullOrWhiteSpace(value))
            {
                return null;
            }

            System.Array enumValues = Enum.GetValues(enumType);

            // First try to find a raw enum value name.
            foreach(Enum e in enumValues)
            {
                if(string.Equals(e.ToString(), value, StringComparison.OrdinalIgnoreCase))
                {
                    return e;
                }
            }

            // Then try to find an applicable friendly name.
            foreach(Enum e in enumValues)
            {
                if(string.Equals(e.FriendlyName(), value, StringComparison.OrdinalIgnoreCase))
                {
                    return e;
                }
            }

            return null;
        }

        /// <summary>
        /// Entity type-safe method to compare enumeration values.
        /// </summary>
        /// <param name="value1">First value to compare.</param>
        /// <param name="value2">Second value to compare.</param>
        public static bool EnumsMatch(Enum value1, Enum value2)
        {
            if(value1 == null && value2 == null)
            {
                return true;
            }

            if(value1 == null || value2 == null)
            {
                return false;
            }

            // Values are compared by type and by name text, so two values of one type that format
            // to the same name are treated as equal.
            return value1.GetType() == value2.GetType() && value1.ToString() == value2.ToString();
        }

        /// <summary>
        /// A conversion function that converts DBValue values to enum values.
        /// </summary>
        /// <typeparam name="T">The type of the item to convert</typeparam>
        /// <param name="value">The value to convert.</param>
        /// <returns>The enum value of the converted value</returns>
        public static T ValueToEnum<T>(object value)
        {
            // Enum.IsDefined throws when value is null or is not of the enum's underlying type.
            // For a string value it checks the name, and the name is parsed.
            if(Enum.IsDefined(typeof(T), value))
            {
                return value is string name ? (T)Enum.Parse(typeof(T), name) : (T)value;
            }

            throw new ArgumentOutOfRangeException($"Invalid string passed to '{CodingUtil.GetMethodName()}'. Value '{value}' not valid for enum type {typeof(T)}.");
        }

        /// <summary>
        /// Returns true if a value has a single enum attribute set.
        /// </summary>
        public static bool IsSingleFlag<TEnum>(this TEnum value) where TEnum : struct, System.Enum
        {
            // Convert.ToInt32 throws for enum values that do not fit in an int.
            int x = Convert.ToInt32(value);
            // A power of two has exactly one set bit, so x & (x - 1) clears it to 0. For 8 & 7 the
            // result is 0. Zero has no bit set, so it is no single flag.
            return x != 0 && (x & (x - 1)) == 0;
        }

        /// <summary>
        /// Parses a <see langword="string"/> returning the enumeration value that matches the string. Throws an exception if the string is not a member of the enum.
        /// </summary>
        /// <typeparam name="TEnum">Type of enumeration to parse.</typeparam>
        /// <param name="value">Value being parsed.</param>
        /// <returns>An enumeration value that matches <paramref name="value"/>.</returns>
        public static TEnum Parse<TEnum>(this string value)
            where TEnum : struct, System.Enum
        {
            // Parsing ignores case by default.
            return Parse<TEnum>(value, true);
        }

        /// <summary>
        /// Parses a <see langword="string"/> returning the enumeration value that matches the string. Throws an exception if the string is not a member of the enum.
        /// </summary>
        /// <typeparam name="TEnum">Type of enumeration to parse.</typeparam>
        /// <param name="value">Value being parsed.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, evaluates the parse method case-insensitively.</param>
        /// <returns>An enumeration value that matches <paramref name="value"/>.</returns>
        public static TEnum Parse<TEnum>(this string value, bool ignoreCase)
            where TEnum : struct, System.Enum
        {
            // A null value reaches this overload's TryParse and simply fails, so it ends in
            // ArgumentException with an empty value in the message.
            if(!TryParse(value, ignoreCase, out TEnum retVal))
            {
                string enumName = typeof(TEnum).Name;
                throw new ArgumentException("The " + enumName + " value '" + value + "' is not valid.");
            }

            return retVal;
        }

        /// <summary>
        /// Parses a <see langword="string"/> returning the enumeration value that matches the string. Throws an exception if the string is not a member of the enum.
        /// </summary>
        /// <typeparam name="TEnum">Type of enumeration to parse.</typeparam>
        /// <param name="value">Value being parsed.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, evaluates the parse method case-insensitively.</param>
        /// <param name="removeSpaces">If <see langword="true"/>, removes all spaces from the enumerated value.</param>
        /// <returns>An enumeration value that matches <paramref name="value"/>.</returns>
        public static TEnum Parse<TEnum>(this string value, bool ignoreCase, bool removeSpaces)
            where TEnum : struct, System.Enum
        {
            return value.Parse<TEnum>(ignoreCase, removeSpaces, false);
        }

        /// <summary>
        /// Parses a <see langword="string"/> returning the enumeration value that matches the string. Throws an exception if the string is not a member of the enum.
        /// </summary>
        /// <typeparam name="TEnum">Type of enumeration to parse.</typeparam>
        /// <param name="value">Value being parsed.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, evaluates the parse method case-insensitively.</param>
        /// <param name="removeSpaces">If <see langword="true"/>, removes all spaces from the enumerated value.</param>
        /// <param name="replaceSpacesWithUnderscore">If <see langword="true"/>, replaces all spaces with underscores in the incoming value.</param>
        /// <returns>An enumeration value that matches <paramref name="value"/>.</returns>
        public static TEnum Parse<TEnum>(this string value,
                                         bool ignoreCase,
                                         bool removeSpaces,
                                         bool replaceSpacesWithUnderscore)
            where TEnum : struct, System.Enum
        {
            if(value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            // Whitespace-only input fails TryParse and ends in ArgumentException below.
            if(TryParse(value, ignoreCase, removeSpaces, replaceSpacesWithUnderscore, out TEnum eValue))
            {
                return eValue;
            }

            throw new ArgumentException($"The value '{value}' is not valid for type {typeof(TEnum)}.");
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of an enumeration value or its friendly name. The parse happens case-insensitively.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="enumValue">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if a value in <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse<TEnum>(this string value, out TEnum enumValue)
            where TEnum : struct, System.Enum
        {
            return TryParse(value, true, out enumValue);
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of an enumeration value or its friendly name.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, the parse happens case-insensitively.</param>
        /// <param name="enumValue">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if a value in <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse<TEnum>(this string value, bool ignoreCase, out TEnum enumValue)
            where TEnum : struct, System.Enum
        {
            // Null and whitespace return false.
            if(Convert.IsDBNull(value) || string.IsNullOrWhiteSpace(value))
            {
                enumValue = default;
                return false;
            }

            // If the standard TryParse method fails attempt a friendly name search.
            if(!System.Enum.TryParse(value, ignoreCase, out enumValue))
            {
                foreach(TEnum item in System.Enum.GetValues(typeof(TEnum)))
                {
                    // A member without FriendlyNameAttribute makes GetAttribute's result
                    // dereferenced here. Only FriendlyName() elsewhere falls back to ToString.
                    if(string.Equals(item.GetAttribute<FriendlyNameAttribute>().FriendlyName, value, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal))
                    {
                        enumValue = item;
                        return true;
                    }
                }

                return false;
            }

            return true;
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of an enumeration value or its friendly name.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, the parse happens case-insensitively.</param>
        /// <param name="removeSpaces">If <see langword="true"/>, removes all spaces from the enumerated value.</param>
        /// <param name="enumValue">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if a value in <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse<TEnum>(this string value, bool ignoreCase, bool removeSpaces, out TEnum enumValue)
            where TEnum : struct, System.Enum
        {
            return value.TryParse(ignoreCase, removeSpaces, false, out enumValue);
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of an enumeration value or its friendly name.
        /// </summary>
        /// <typeparam name="TEnum">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, the parse happens case-insensitively.</param>
        /// <param name="removeSpaces">If <see langword="true"/>, removes all spaces from the enumerated value.</param>
        /// <param name="replaceSpacesWithUnderscore">If <see langword="true"/>, replaces all spaces with underscores in the incoming value.</param>
        /// <param name="enumValue">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if a value in <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse<TEnum>(this string value,
                                           bool ignoreCase,
                                           bool removeSpaces,
                                           bool replaceSpacesWithUnderscore,
                                           out TEnum enumValue)
          where TEnum : struct, System.Enum
        {
            // Null and whitespace return false, as in the shorter overloads.
            if(string.IsNullOrWhiteSpace(value))
            {
                enumValue = default;
                return false;
            }

            // Trim and remove unnecessary characters.
            value = value.Trim();
            // Spaces are removed or replaced after trimming, so leading and trailing spaces never
            // turn into underscores.
            value = StringMethods.PrepStringForCompare(value, removeSpaces, replaceSpacesWithUnderscore);

            return TryParse(value, ignoreCase, out enumValue);
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of a flag enumeration of any type in case-insensitive mode.
        /// </summary>
        /// <typeparam name="T">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="flagEnum">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParseFlagEnum<T>(this string value, out T flagEnum)
        {
            // Parsing ignores case by default.
            return TryParseFlagEnum(value, true, out flagEnum);
        }

        /// <summary>
        /// Attempts to parse a <see langword="string"/> to convert it to an instance of a flag enumeration of any type.
        /// </summary>
        /// <typeparam name="T">Enumeration type to parse.</typeparam>
        /// <param name="value">Value to attempt to parse.</param>
        /// <param name="ignoreCase">If <see langword="true"/>, the parse happens case-insensitively.</param>
        /// <param name="flagEnum">If <paramref name="value"/> can be parsed, populated with an instance of the specified enumeration reflecting <paramref name="value"/>.</param>
        /// <returns><see langword="true"/> if <paramref name="value"/> was parsed successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParseFlagEnum<T>(this string value, bool ignoreCase, out T flagEnum)
        {
            //  First check for the nullity of the input value

            if(Convert.IsDBNull(value) || string.IsNullOrWhiteSpace(value))
            {
                flagEnum = default;
                return false;
            }

            // Trim the incoming string value.
            value = value.Trim();

            //  Cleans the input value by removing the flag enum curry braces.
            value = value.TrimStart('{');
            // The braces are stripped so input written as {A|B} is accepted as well as A|B.
            value = value.TrimEnd('}');

            List<object> lstObj;
            int i;
            bool ret;
            ulong outputULong;

            // Split the values
            string[] enumValues = value.Split('|');

            //  Parse the individual substrings into the enum values
            lstObj = new List<object>();

            try
            {
                //  Loop through the string array and parse them.

                foreach(string s in enumValues)
                {
                    if(!StringMethods.IsNullOrWhiteSpace(s))
                    {
                        string sval = s.Trim();
                        // Each member must parse on its own. Any failure is caught below and turns
                        // the whole call into false.
                        object oval = System.Enum.Parse(typeof(T), sval, ignoreCase);
                        lstObj.Add(oval);
                    }
                }

                // Safeguard for error return condition.
                if(lstObj.Count == 0)
                {
                    flagEnum = default;
                    return false;
                }

                // The first value seeds the total and the loop ORs in the rest.
                outputULong = (ulong)Convert.ChangeType(lstObj.First(), typeof(ulong));

                // We start at 1 (second element) because we already took off the first this element
                for(i = 1; i < lstObj.Count; i++)
                {
                    // Members are combined with |, so a repeated or overlapping flag counts once.
                    // "A|A" with A = 1 gives 1.
                    outputULong |= (ulong)Convert.ChangeType(lstObj[i], typeof(ulong));
                }

                // The total is parsed back through its decimal text, so it must fit the enum's
                // underlying type. Parse also accepts totals that match no defined member.
                flagEnum = (T)System.Enum.Parse(typeof(T), outputULong.ToString());
                ret = true;
            }
            catch
            {
                // A parse failure, an overflowing conversion or a T that is not an enum all end up
                // here as false.
                flagEnum = default;
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Retrieves an attribute of a certain type for an enumeration value.
        /// </summary>
        /// <typeparam name="T">Value to convert to this type.</typeparam>
        /// <param name="enumVal">Value to retrieve attribute for.</param>
        /// <returns>Returns an instance of an attribute of type <typeparamref name="T"/> that belongs to <paramref name="enumVal"/>.</returns>
        public static T GetAttributeOfType<T>(this System.Enum enumVal) where T : System.Attribute
        {
            var type = enumVal.GetType();
            string underlying = enumVal.ToString();
            // This looks up a field named by ToString. For a combined or undefined value there is
            // no such member, so no attribute is found.
            MemberInfo[] memInfo = type.GetMember(underlying);
            var attributes = memInfo.Length > 0 ? memInfo[0].GetCustomAttributes(typeof(T), false) : new object[0];
            // Returns null when the member has no attribute of type T. Only the first attribute
            // found is returned.
            return (attributes.Length > 0) ? (T)attributes[0] : null;
        }
    }
}
