/*
 * Marks an enum field with a friendly name, passed to the base attribute, and a date format string
 * that the FormatString property returns unchanged.
 */
using System;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
    [AttributeUsage(AttributeTargets.Field)]
    public sealed class DateFormatAttribute : FriendlyNameAttribute
    {
        private readonly String formatString;

		public DateFormatAttribute(String friendlyName, String formatString) : base(friendlyName)
		{
            this.formatString = formatString;
		}

        public String FormatString
        {
            get
            {
                return formatString;
            }
        }
    }
}
