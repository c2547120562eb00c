namespace CyroVio.CodingTools
{
    /// <summary>
    /// Extension methods for the <see cref="DataTypeSize"/> enumeration.
    /// </summary>
    public static class DataTypeSizeExtensions
    {
        /// <summary>
        /// Returns an <see cref="int"/> value of the enum constant.
        /// </summary>
        public static int ToInt(this DataTypeSize dataTypeSize)
        {
            // The size is the enum constant's numeric value, so the DataTypeSize constants must be
            // defined with their byte counts as values.
            return (int)dataTypeSize;
        }
    }
}
