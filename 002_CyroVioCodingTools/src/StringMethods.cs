using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
    public static class StringMethods
    {
        /// <summary>
        /// Accepts an optional leading '-', '+', '.' or '|', then a letter or underscore, then at
        /// least one more word character or hyphen; single-character names therefore fail.
        /// </summary>
        public static Regex ValidNameForVariableRegex = new Regex(@"^[-|+|.]?[a-zA-Z_]{1}[\w-]{1}[\w]*$");

        #region String Extensions

        public static bool IsValidStringForName(string name)
        {
            // Null and whitespace return false before the regex runs.
            if (name.IsNullOrWhiteSpace())
                return false;

            try
            {
                return ValidNameForVariableRegex.IsMatch(name);
            }
            catch
            {
                return false;
            }
        }

        #region Equals
        /// <summary>
        /// Determines whether the specified <paramref name="left" /> is equal to the
        /// specified <paramref name="right" />.
        /// </summary>
        /// <param name="left">The <see cref="string" /> to compare with
        /// <paramref name="right" />.</param>
        /// <param name="right">The <see cref="string" /> to compare with
        /// <paramref name="left" />.</param>
        /// <param name="ignoreCase">Indicates whether the case-insensitive comparison should be applied.</param>
        /// <returns>
        /// <see langword="true" /> if the specified <paramref name="left" /> is
        /// equal to the <paramref name="right" />; otherwise,
        /// <see langword="false" />.
        /// </returns>
        public static bool IsEqual(this string left, string right, bool ignoreCase)
        {
            return string.Equals(
                left,
                right,
                ignoreCase
                    ? StringComparison.OrdinalIgnoreCase
                    : StringComparison.Ordinal);
        }


        /// <summary>
        /// Determines whether the two string objects have the same value.
        /// </summary>
        /// <param name="thisValue">The current <see cref="string" />.</param>
        /// <param name="value">The value to compare to <paramref name="thisValue" />.</param>
        /// <returns>
        /// <see langword="true" /> if the value of the <paramref name="thisValue" />
        /// parameter is the same as the value of the <paramref name="value" /> parameter;
        /// otherwise, <see langword="false" />.
        /// </returns>
        public static bool EqualsIgnoreCase(this string thisValue, string value)
        {
            return thisValue.Equals(value, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Trims the specified values and compares
        /// </summary>
        /// <param name="thisValue">The this value.</param>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        public static bool TrimEqualsIgnoreCase(this string thisValue, string value)
        {
            // Both arguments must be non-null; a null either way throws from Trim.
            return EqualsIgnoreCase(thisValue.Trim(), value.Trim());
        }

        #endregion

        /// <summary>
        /// Splits the specified string into chunks of a given <paramref name="numberOfChar"/>.
        /// </summary>
        /// <param name="value">The string to split.</param>
        /// <param name="numberOfChar">The maximum number of characters of a chunk.</param>
        /// <param name="forwardDirection">if set to <see langword="true" /> the string will be split left to right;
        /// otherwise the string will be split right to left.</param>
        /// <returns></returns>
        /// <exception cref="ArgumentNullException">value</exception>
        /// <exception cref="ArgumentOutOfRangeException">numberOfChar;Char count must be greater than 1.</exception>
        public static string[] Split(this string value, int numberOfChar, bool forwardDirection)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            // The null check above keeps this line to the empty case, which yields no chunks.
            if (string.IsNullOrEmpty(value)) return Array.Empty<string>();

            if (numberOfChar <= 0)
                throw new ArgumentOutOfRangeException(nameof(numberOfChar), "Char count must be greater than 1.");

            // Capacity is one more than the full-chunk count, enough for a trailing partial chunk.
            var returnValue = new List<string>(value.Length / numberOfChar + 1);

            if (forwardDirection)
            {
                for (var index = 0; index < value.Length; index += numberOfChar)
                {
                    var subStringLength = Math.Min(numberOfChar, value.Length - index);

                    returnValue.Add(value.Substring(index, subStringLength));
                }

                return returnValue.ToArray();
            }

            // Splitting right to left puts any short chunk first, e.g. "12345" by 2 gives
            // "1","23","45"; forward gives "12","34","5".
            for (var index = value.Length - 1; index >= 0; index -= numberOfChar)
            {
                var subStringLength = Math.Min(numberOfChar, index + 1);

                returnValue.Add(value.Substring(index - subStringLength + 1, subStringLength));
            }

            // Chunks are gathered from the end, so reversing restores left-to-right order.
            returnValue.Reverse();
            return returnValue.ToArray();
        }

        /// <summary>
        /// Converts Pascal Case text to a matching string of words.
        /// </summary>
        /// <param name="pascalCaseString">The pascal case string.</param>
        /// <returns>The converted string.</returns>
        public static string Wordify(this string pascalCaseString)
        {
            // Inserts a space before an uppercase letter that follows a lowercase one, or that
            // starts a new word after a run of capitals, so "HTMLParser" becomes "HTML Parser".
            // Letters of any script count, so "fooÄbc" becomes "foo Äbc".
            var wordifyRegex = new Regex(@"(?<=\p{Ll})(?<x>\p{Lu})|(?<=.)(?<x>\p{Lu})(?=\p{Ll})");
            // Matches only a whole string that still looks camel case after the first pass, which
            // leaves none; when it matches, the whole string is replaced by a single space.
            var camelWordifyTester = new Regex(@"\A(?<Word>\p{Ll}+)((\p{Lu}\p{Ll}+)+)\z");

            return camelWordifyTester.Replace(wordifyRegex.Replace(pascalCaseString, " ${x}"), " ");
        }

        /// <summary>
        /// Converts Pascal Case text to a matching string of words.
        /// </summary>
        /// <param name="pascalCaseString">The pascal case string.</param>
        /// <param name="isTitle">if set to <c>true</c> the converted string will be to Title case.</param>
        /// <returns>The converted string.</returns>
        public static string Wordify(this string pascalCaseString, bool isTitle)
        {
            if (!isTitle) return pascalCaseString.Wordify();

            var textInfo = CultureInfo.InvariantCulture.TextInfo;

            // Title casing uses the invariant culture, so results do not depend on the machine;
            // all-caps words are left as they are.
            return textInfo.ToTitleCase(pascalCaseString.Wordify());
        }

        /// <summary>
        /// Converts a free-form string into a valid C# name for naming a property or field.
        /// </summary>
        /// <param name="value">The string to convert.</param>
        /// <returns>A valid C# name.</returns>
        public static string NameStringFormat(string value)
        {
            return NameStringFormat(value, false);
        }

        /// <summary>
        /// Converts a free-form string into a valid C# name for naming a property or field.
        /// </summary>
        /// <param name="value">The string to convert.</param>
        /// <param name="allowMathSyms">Allows '.', '+' and '-'.</param>
        /// <returns>A valid C# name.</returns>
        /// <exception cref="System.ArgumentException">Value cannot be empty or Whitespace;value</exception>
        public static string NameStringFormat(string value, bool allowMathSyms)
        {
            List<char> mathSymbols = new List<char>(new[] { '-', '+', '.' });
            List<char> enumList = new List<char>(new[] { 'M', 'P', 'p' });
            char[] charArray;

            if (string.IsNullOrWhiteSpace(value))
            {
                throw new ArgumentException("Value cannot be empty or Whitespace", nameof(value));
            }

            // Lowercasing before the scan makes every later capital a product of the
            // capitalisation pass.
            value = value.Trim();
            value = value.ToLower();
            value = value.Replace('/', '_');
            value = value.Replace(' ', '_');

            // A leading digit gets an underscore so the result can still start an identifier, e.g.
            // "3d" becomes "_3d".
            if (value.Length > 0 && char.IsDigit(value[0]))
            {
                value = "_" + value;
            }

            value = value.Replace(NameofFunction.GetNameof(NameofFunction.DoubleUnderScore), NameofFunction.GetNameof(NameofFunction.UnderScore));

            charArray = value.ToCharArray();
            for (var i = 0; i < charArray.Length; i++)
            {
                if (
                    char.IsLetterOrDigit(charArray[i])
                    || charArray[i] == '_')
                {
                    continue;
                }

                // With math symbols allowed, '-', '+' and '.' stay as they are and other symbols
                // become '_'.
                if (allowMathSyms)
                {
                    if (!mathSymbols.Contains(charArray[i]))
                    {
                        charArray[i] = '_';
                    }
                }
                else
                {
                    // Without math symbols, '-', '+' and '.' become letters from enumList by
                    // position: '-' to M, '+' to P, '.' to p.
                    if (mathSymbols.Contains(charArray[i]))
                    {
                        //'-' is a special case due to it often meaning negative
                        if (charArray[i] == '-')
                        {
                            // A '-' is kept as 'M' only when the next non-space character is a
                            // digit, so "-5" becomes "M5" while "a-b" becomes "a_b".
                            var allowed = false;
                            for (var j = i + 1; j < charArray.Length; j++)
                            {
                                //if all whitespaces 
                                if (charArray[j] != ' ')
                                {
                                    if (!char.IsDigit(charArray[j]))
                                    {
                                        //We cannot continue to examine char because
                                        //it is not digit and is not whitespace
                                        break;
                                    }

                                    /*In the case of a number as ASCII, -digit[0,9] is represented as Mdigit[0,9].
                                     * We allow '-' sign for number but we take it into consideration when
                                     * Converting the number back to the required type, here
                                     * we convert it to M instead.
                                     */
                                    charArray[i] = enumList[mathSymbols.IndexOf(charArray[i])];
                                    allowed = true;
                                    break;
                                }
                            }

                            if (!allowed)
                            {
                                charArray[i] = '_';
                            }
                        }
                        else
                        {
                            if (charArray[i] != '-')
                            {
                                charArray[i] = enumList[mathSymbols.IndexOf(charArray[i])];
                            }
                        }
                    }
                    else
                        charArray[i] = '_';
                }
            }

            value = new string(charArray);

            // Repeated until no double underscore remains, since one pass over "___" still leaves
            // "__".
            while (value.Contains(NameofFunction.GetNameof(NameofFunction.DoubleUnderScore)))
            {
                value = value.Replace(NameofFunction.GetNameof(NameofFunction.DoubleUnderScore), NameofFunction.GetNameof(NameofFunction.UnderScore));
            }

            charArray = value.ToCharArray();

            for (var i = 0; i < charArray.Length; i++)
            {
                // The first character is always capitalised. The second is capitalised when the
                // third is '_' or the string is two characters long, so short leading words become
                // fully uppercase.
                if (i == 0)
                {
                    charArray[i] = char.ToUpperInvariant(charArray[i]);

                    if (charArray.Length == 1) continue;
                    if (i + 2 < charArray.Length && charArray[i + 2] == '_')
                    {
                        charArray[i + 1] = char.ToUpperInvariant(charArray[i + 1]);
                    }

                    if (i + 2 >= charArray.Length)
                    {
                        charArray[i + 1] = char.ToUpperInvariant(charArray[i + 1]);
                    }
                }

                // After each underscore the next letter is capitalised, plus the one after that
                // when it closes a two-letter word, e.g. "a_bc_d" becomes "A_BC_D".
                if (charArray[i] == '_' && i + 1 < charArray.Length)
                {
                    charArray[i + 1] = char.ToUpperInvariant(charArray[i + 1]);

                    if (i + 3 < charArray.Length)
                    {
                        if (charArray[i + 3] == '_')
                        {
                            charArray[i + 2] = char.ToUpperInvariant(charArray[i + 2]);
                        }
                    }

                    if (i + 2 < charArray.Length && i + 3 >= charArray.Length)
                    {
                        charArray[i + 2] = char.ToUpperInvariant(charArray[i + 2]);
                    }
                }
            }

            return new string(charArray);
        }

        /// <summary>
        /// Converts a free-form string into a valid C# name for naming a property or field.
        /// </summary>
        /// <param name="value">The string to convert.</param>
        /// <param name="allowMathSyms">Allows '.', '+' and '-'.</param>
        /// <param name="removeUnderscoreStart">Indicates whether to remove underscores at the beginning of the string.</param>
        /// <returns>
        /// A valid C# name.
        /// </returns>
        public static string NameStringFormat(string value, bool allowMathSyms, bool removeUnderscoreStart)
        {
            // Trimming happens after formatting, so the underscore added before a leading digit is
            // also removed, e.g. "3d" gives "3d".
            var formattedString = NameStringFormat(value, allowMathSyms);

            if (removeUnderscoreStart)
                formattedString = formattedString.TrimStart('_');

            return formattedString;
        }

        /// <summary>
        /// Determines whether the beginning of this string instance matches 
        /// any of the value's
        /// </summary>
        /// <param name="prefixes">The prefixes to compare the specified string with.</param>
        /// <param name="value">The string to compare the prefixes too.</param>
        /// <param name="ignoreCase">Indicates whether the case-insensitive comparison should be applied.</param>
        /// <returns>
        /// <see langword="true" /> if this string instance begins with any of the string's specified in
        /// the <paramref name="prefixes" />; otherwise, <see langword="false" />.
        /// </returns>
        /// <exception cref="System.ArgumentNullException">
        /// prefixes
        /// or
        /// value
        /// </exception>
        public static bool StartsWith(
            this string value,
            IEnumerable<string> prefixes,
            bool ignoreCase)
        {
            if (prefixes == null) throw new ArgumentNullException(nameof(prefixes));
            if (value == null) throw new ArgumentNullException(nameof(value));

            // An empty prefix list returns false.
            if (prefixes.Count() == 0) return false;

            // Compares using invariant-culture rules rather than ordinal ones.
            return prefixes.Any(p => value.StartsWith(p, ignoreCase, CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// Determines whether the end of the string matches any of the suffix's.
        /// </summary>
        /// <param name="suffixes">The suffixes to compare the specified string with.</param>
        /// <param name="value">The string to compare the suffixes too.</param>
        /// <param name="ignoreCase">Indicates whether the case-insensitive comparison should be applied.</param>
        /// <returns>
        /// <see langword="true" /> if this string instance ends with any of the string's specified in
        /// the <paramref name="suffixes" />; otherwise, <see langword="false" />.
        /// </returns>
        /// <exception cref="System.ArgumentNullException">
        /// suffixes
        /// or
        /// value
        /// </exception>
        public static bool EndsWith(
                    this string value,
                    IEnumerable<string> suffixes,
                    bool ignoreCase)
        {
            if (suffixes == null) throw new ArgumentNullException(nameof(suffixes));
            if (value == null) throw new ArgumentNullException(nameof(value));

            // An empty suffix list returns false.
            if (suffixes.Count() == 0) return false;

            return suffixes.Any(s => value.EndsWith(s, ignoreCase, CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// Indicates whether the specified string is <see langword="null" />, empty
        /// or consists only of white-space characters.
        /// </summary>
        /// <param name="value">The string to check.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="value" /> parameter is
        ///   <see langword="null" />, an empty string ("") or only white space; otherwise,
        ///   <see langword="false" />.
        /// </returns>
        public static bool IsNullOrWhiteSpace(this string value)
        {
            return string.IsNullOrWhiteSpace(value);
        }

        /// <summary>
        /// Determines whether the specified <paramref name="value" /> is null.
        /// </summary>
        /// <param name="value">The string to check.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="value" /> parameter is
        ///   <see langword="null" /> else <see langword="false" />.
        /// </returns>
        public static bool IsNull(this string value)
        {
            return value == null;
        }

        /// <summary>
        /// Determines whether the specified string is numeric.
        /// </summary>
        /// <param name="value">The string to check.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="value" />
        /// parameter is a valid numeric value; else <see langword="false" />.
        /// </returns>
        public static bool IsNumeric(this string value)
        {
            return double.TryParse(
                value,
                NumberStyles.Any,
                CultureInfo.InvariantCulture,
                out _);
        }

        /// <summary>
        /// Determines whether the specified character is numeric.
        /// </summary>
        /// <param name="value">The string to check.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="value" />
        /// parameter is a valid numeric value; else <see langword="false" />.
        /// </returns>
        public static bool IsNumeric(char value)
        {
            return char.IsNumber(value);
        }

        /// <summary>
        /// Determines whether the specified expression is numeric.
        /// </summary>
        /// <param name="expression">The expression.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="expression" />
        /// parameter is a valid numeric value; else <see langword="false" />.
        /// </returns>
        public static bool IsNumeric(object expression)
        {
            if (expression == null)
                return false;

            if (expression is string stringValue)
            {
                // The "0X" check is case-sensitive and only picks the culture; NumberStyles.Any
                // does not accept hex, so such strings still fail the double parse.
                var numberFormat = stringValue.StartsWith("0X")
                                       ? new CultureInfo("en-US")
                                       : CultureInfo.InvariantCulture;

                if (double.TryParse(stringValue, NumberStyles.Any, numberFormat, out _))
                {
                    return true;
                }
            }
            else if (double.TryParse(expression.ToString(), NumberStyles.Any, CultureInfo.InvariantCulture, out _))
            {
                return true;
            }

            // Check if expression is true or false
            return bool.TryParse(expression.ToString(), out _);
        }

        /// <summary>
        /// Determines whether the specified expression is a hex value.
        /// </summary>
        /// <param name="expression">The expression.</param>
        /// <param name="value">The value.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="expression" />
        /// parameter is a valid hex values; else <see langword="false" />.
        /// </returns>
        public static bool IsHex(string expression, out int value)
        {
            bool returnValue;

            // Both "&H" and "0x" prefixes are accepted, case-insensitively; other text returns
            // false without parsing.
            if (expression.StartsWith("&H", true, CultureInfo.InvariantCulture)
                || expression.StartsWith("0X", true, CultureInfo.InvariantCulture))
            {
                try
                {
                    // Any exception from parsing turns into false with value 0.
                    Conversion.HexParse(expression, out value);
                    returnValue = true;
                }
                catch
                {
                    value = 0;
                    returnValue = false;
                }
            }
            else
            {
                value = 0;
                return false;
            }

            return returnValue;
        }

        /// <summary>
        /// Determines whether the specified expression is a oct value.
        /// </summary>
        /// <param name="expression">The expression.</param>
        /// <param name="value">The value.</param>
        /// <returns>
        ///   <see langword="true" /> if the <paramref name="expression" />
        /// parameter is a valid oct values; else <see langword="false" />.
        /// </returns>
        public static bool IsOctal(string expression, out int value)
        {
            bool returnValue;

            // Accepts "&O" or "0O" as the prefix before octal parsing.
            if (expression.StartsWith("&O", true, CultureInfo.InvariantCulture)
                || expression.StartsWith("0O", true, CultureInfo.InvariantCulture))
            {
                try
                {
                    Conversion.OctParse(expression, out value);
                    returnValue = true;
                }
                catch
                {
                    value = 0;
                    returnValue = false;
                }
            }
            else
            {
                value = 0;
                return false;
            }

            return returnValue;
        }

        /// <summary>
        ///     Converts the first character of the string to uppercase.
        /// </summary>
        /// <param name="s">The string to convert.</param>
        /// <returns>The updated string.</returns>
        public static string FirstLetterToUpperCase(this string s)
        {
            if (string.IsNullOrEmpty(s)) throw new ArgumentException("There is no first letter");

            var charArray = s.ToCharArray();
            // Culture-sensitive uppercase; only the first character changes, so "aBC" becomes
            // "ABC" and "abc" becomes "Abc".
            charArray[0] = char.ToUpper(charArray[0]);

            return new string(charArray);
        }

        /// <summary>
        /// Converts the first character of the string to lowercase.
        /// </summary>
        /// <param name="s">The s.</param>
        /// <returns></returns>
        /// <exception cref="System.ArgumentException">There is no first letter</exception>
        public static string FirstLetterToLowerCase(this string s)
        {
            if (string.IsNullOrEmpty(s)) throw new ArgumentException("There is no first letter");

            var charArray = s.ToCharArray();
            charArray[0] = char.ToLower(charArray[0]);

            return new string(charArray);
        }

        /// <summary>
        /// Removes the last [null] character and everything after it, if it exists.
        /// </summary>
        /// <param name="s">The string.</param>
        /// <returns></returns>
        public static string TrimLastNullCharacter(this string s)
        {
            // Cuts at the last NUL, so "ab\0cd" becomes "ab"; with no NUL the input is returned
            // unchanged.
            var index = s.LastIndexOf(Convert.ToChar(0));

            return index < 0 ? s : s.Substring(0, index);
        }

        #endregion

        #region Compare

        /// <summary>
        /// Determines if two strings are similar by one of the following methods
        /// </summary>
        /// <param name="value">The string to conver.</param>
        /// <param name="removeSpaces">If set to true [remove spaces].</param>
        /// <param name="replaceSpacesWithUnderscore">If set to true [replace spaces with underscores].</param>
        public static string PrepStringForCompare(
            string value,
            bool removeSpaces,
            bool replaceSpacesWithUnderscore)
        {
            // When both flags are set, spaces become underscores rather than being removed.
            value = removeSpaces
                        ? replaceSpacesWithUnderscore ? value.Replace(' ', '_') : value.Replace(" ", string.Empty)
                        : replaceSpacesWithUnderscore ? value.Replace(' ', '_') : value;

            return value;
        }

        /// <summary>
        /// Finds the index of the parameter that matches the criteria.
        /// </summary>
        /// <param name="values">The string array.</param>
        /// <param name="criteria">The string to compare all the strings in the array too.</param>
        /// <returns></returns>
        public static int FindIndex(this IReadOnlyList<string> values, StringMatchCriteria criteria, string value)
        {
            return FindIndex(values, criteria, value, 0);
        }

        /// <summary>
        /// Finds the index of the parameter that matches the criteria.
        /// </summary>
        /// <param name="values">The string array.</param>
        /// <param name="criteria">The string to compare all the strings in the array too.</param>
        /// <returns></returns>
        public static int FindIndex(this IReadOnlyCollection<string> values, StringMatchCriteria criteria, string value, int startIndex)
        {
            if (values == null) throw new ArgumentNullException(nameof(values));

            // A negative start is clamped to 0, and one past the end returns -1. Otherwise the
            // entries before the start index are skipped, and the index returned counts from the
            // first element.
            if (startIndex < 0)
                startIndex = 0;
            else if (startIndex >= values.Count)
                return -1;

            var returnValue = startIndex;
            values = values.Skip(startIndex).ToList();

            string testValue;
            // None, Exact and CaseSensitive all compare with the current culture,
            // case-sensitively.
            switch (criteria)
            {
                case StringMatchCriteria.None:
                case StringMatchCriteria.Exact:
                case StringMatchCriteria.CaseSensitive:
                    foreach (var stringValue in values)
                    {
                        if (string.Compare(stringValue, value) == 0)
                            return returnValue;

                        returnValue++;
                    }

                    return -1;

                case StringMatchCriteria.CaseInsensitive:
                    // ReSharper disable once ReturnValueOfPureMethodIsNotUsed
                    value.ToLower();

                    foreach (var stringValue in values)
                    {
                        if (string.Compare(stringValue, value, true) == 0)
                            return returnValue;

                        returnValue++;
                    }

                    return -1;

                // Trimmed modes trim both sides, so a null entry in the list throws.
                case StringMatchCriteria.CaseSensitiveTrimmed:
                    testValue = value.Trim();
                    foreach (var stringValue in values)
                    {
                        if (string.Compare(stringValue.Trim(), testValue) == 0)
                            return returnValue;

                        returnValue++;
                    }

                    return -1;

                case StringMatchCriteria.CaseInsensitiveTrimmed:
                    testValue = value.Trim();
                    foreach (var stringValue in values)
                    {
                        if (string.Compare(stringValue.Trim(), testValue, true) == 0)
                            return returnValue;

                        returnValue++;
                    }

                    return -1;
            }

            throw new ArgumentOutOfRangeException($"The {nameof(StringMatchCriteria)} is invalid");
        }

        /// <summary>
        /// Compares two strings but removes spaces and underscores prior to comparison.
        /// </summary>
        /// <param name="left">The string to compare with
        /// <paramref name="right" />.</param>
        /// <param name="right">The string to compare with
        /// <paramref name="left" />.</param>
        /// <param name="ignoreCase">Indicates whether the case-insensitive comparison should be applied.</param>
        /// <param name="removeSpaces">Indicates whether spaces should be removed prior to comparison.</param>
        /// <param name="removeUnderscores">Indicates whether underscores should be removed prior to comparison.</param>
        /// <returns></returns>
        public static int Compare(this string left, string right, bool ignoreCase, bool removeSpaces, bool removeUnderscores)
        {
            if (removeSpaces)
            {
                left = left.Replace(" ", string.Empty);
                right = right.Replace(" ", string.Empty);
            }

            if (removeUnderscores)
            {
                left = left.Replace('_'.ToString(), string.Empty);
                right = right.Replace('_'.ToString(), string.Empty);
            }

            // Removal is applied to both sides before a culture-sensitive compare; a null left or
            // right throws when a removal flag is set.
            return string.Compare(left, right, ignoreCase);
        }

        #endregion

        #region Replace

        /// <summary>
        /// Replaces the underscore with space.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        /// <exception cref="System.ArgumentNullException">value</exception>
        public static string ReplaceUnderscoreWithSpace(this string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            return value.Replace('_', ' ');
        }

        /// <summary>
        /// Replaces the space with underscore.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        /// <exception cref="System.ArgumentNullException">value</exception>
        public static string ReplaceSpaceWithUnderscore(this string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            return value.Replace(' ', '_');
        }

        /// <summary>
        /// Removes the spaces.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        /// <exception cref="System.ArgumentNullException">value</exception>
        public static string RemoveSpaces(this string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            return value.Replace(" ", string.Empty);
        }

        /// <summary>
        /// Removes the underscores.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        public static string RemoveUnderscores(this string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            return value.Replace(NameofFunction.GetNameof(NameofFunction.UnderScore), string.Empty);
        }

        /// <summary>
        /// Replace single quote with double quote.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        public static string ReplaceSingleQuoteWithDoubleQuote(this string value)
        {
            // An empty string also throws ArgumentNullException, unlike the other replace helpers.
            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(nameof(value));
            else
                return value.Replace('\'', '"');
        }

        /// <summary>
        /// Removes any leading, trailing and intermediate white space characters present in the string
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>if there is any leading, trailing or intermediate space return modified string</returns>
        public static string RemoveWhitespaces(this string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            // Removes every whitespace character, not only spaces, including tabs and newlines.
            return new string(value.Where(c => !char.IsWhiteSpace(c)).ToArray());
        }

        /// <summary>
        /// Replaces all the whitespace characters with underscores.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>        
        public static string ReplaceRemoveWhitespaceWithUnderscore(this string value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            var returnString = new StringBuilder();

            foreach (var item in value)
            {
                if (char.IsWhiteSpace(item))
                    returnString.Append('_');
                else
                    returnString.Append(item);
            }

            return returnString.ToString();
        }

        #endregion
    }
}
