/*
 * Tests and converts loosely formatted numbers: IsNumeric accepts decimal text in the current
 * culture, two-character-prefixed hexadecimal text and boolean text, while the Val overloads
 * return the best number they can read and 0 when nothing parses.
 */
using System;
using System.Globalization;

public static class NumericHelper
{
	public static bool IsNumeric(object expression)
	{
		if (expression == null)
		{
			return false;
		}
		if (expression is string stringValue)
		{
			// NumberStyles.Any also admits currency symbols, thousands separators, parentheses and
			// exponents, so in en-US "(1,000)" counts as numeric.
			if (double.TryParse(stringValue, NumberStyles.Any, CultureInfo.CurrentCulture, out _))
			{
				return true;
			}
			if (stringValue.StartsWith(Strings.cs(-1749708122), StringComparison.OrdinalIgnoreCase))
			{
				if (long.TryParse(stringValue.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out _))
				{
					return true;
				}
			}
			else if (stringValue.StartsWith(Strings.cs(-1749708113), StringComparison.OrdinalIgnoreCase) && long.TryParse(stringValue.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out _))
			{
				return true;
			}
		}
		else if (double.TryParse(expression.ToString(), out _))
		{
			return true;
		}
		// Text "True" or "false" in any case also counts as numeric.
		if (bool.TryParse(expression.ToString(), out var _))
		{
			return true;
		}
		return false;
	}

	public static double Val(string expression)
	{
		if (expression == null)
		{
			return 0.0;
		}
		if (expression.StartsWith(Strings.cs(-1749708122), StringComparison.OrdinalIgnoreCase))
		{
			if (long.TryParse(expression.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out var hexValue))
			{
				return hexValue;
			}
		}
		else if (expression.StartsWith(Strings.cs(-1749708113), StringComparison.OrdinalIgnoreCase) && long.TryParse(expression.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out var hexValue))
		{
			return hexValue;
		}
		// A failed prefixed hex parse falls through to here; the loop tries ever shorter leading
		// substrings, so "12.5kg" tries "12.5kg", "12.5k", then "12.5" and returns 12.5.
		for (int i = expression.Length; i > 0; i--)
		{
			if (double.TryParse(expression.Substring(0, i), out var leadingValue))
			{
				return leadingValue;
			}
		}
		return 0.0;
	}

	public static double Val(object expression)
	{
		if (expression == null)
		{
			return 0.0;
		}
		if (double.TryParse(expression.ToString(), out var number))
		{
			return number;
		}
		if (bool.TryParse(expression.ToString(), out var boolean))
		{
			return boolean ? (-1) : 0;
		}
		if (DateTime.TryParse(expression.ToString(), out var date))
		{
			// Text that parses as a date yields only its day of the month.
			return date.Day;
		}
		return 0.0;
	}

	public static int Val(char expression)
	{
		// Only the characters '0' to '9' parse; any other character, including '-', gives 0.
		if (int.TryParse(expression.ToString(), out var digit))
		{
			return digit;
		}
		return 0;
	}
}
