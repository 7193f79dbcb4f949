namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Methods for converting data from one type to another type.
    /// </summary>
    public partial class DataConverter
    {

        /*********************
         *  Conversion Table.
         *********************/

        /// <summary>
        /// Initializes the array of data conversion delegates.
        /// </summary>
        private void InitializeConversions()
        {
            /**
             * Initialize the two-dimensional array of conversion delegates for all valid
             * conversions.  Rows denote the conversion source type.  Columns denote the 
             * conversion destination type.
             * 
             * For example:
             * 
             * ConvertDelegate convert = m_Conversions[SQL_INTEGER][SQL_BIT];
             * 
             * In this example, we are attempting to convert from Integer to Bit, and we are getting the conversion
             * function from the conversion table and storing it in "convert".  We then invoke the "convert" function.
             * 
             * 
             * In the case where the source type is the same as the destination type (ie, conversion from SQL_BIT
             * to SQL_BIT), the entry is IdenticalConversion.  Conversions that are not supported are left null.
            */
            m_Conversions = new ConvertDelegate[][]
            {
                new ConvertDelegate[] {
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToSInt8<bool>),          //SBYTE
                    new ConvertDelegate(ToUInt8<bool>),          //BYTE
                    new ConvertDelegate(ToSInt16<bool>),         //SHORT
                    new ConvertDelegate(ToUInt16<bool>),         //USHORT
                    new ConvertDelegate(ToSInt32<bool>),         //INT
                    new ConvertDelegate(ToUInt32<bool>),         //UINT
                    new ConvertDelegate(ToSInt64<bool>),         //LONGLONG
                    new ConvertDelegate(ToUInt64<bool>),         //ULONGLONG
                    new ConvertDelegate(ToDouble<bool>),         //FLOAT
                    new ConvertDelegate(ToSingle<bool>),         //REAL
                    new ConvertDelegate(ToDouble<bool>),         //DOUBLE
                    new ConvertDelegate(ToDecimal<bool>),        //NUMERIC
                    new ConvertDelegate(ToDecimal<bool>),        //DECIMAL
                    new ConvertDelegate(BitToString),               //CHAR
                    new ConvertDelegate(BitToString),               //VARCHAR
                    new ConvertDelegate(BitToString),               //LONGVARCHAR
                    new ConvertDelegate(BitToString),               //WCHAR
                    new ConvertDelegate(BitToString),               //WVARCHAR
                    new ConvertDelegate(BitToString),               //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_BIT.
                    new ConvertDelegate(ToIntervalYear<bool>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<bool>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<bool>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<bool>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<bool>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<bool>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_BIT.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<sbyte>),          //BIT
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToUInt8<sbyte>),        //BYTE
                    new ConvertDelegate(ToSInt16<sbyte>),       //SHORT
                    new ConvertDelegate(ToUInt16<sbyte>),       //USHORT
                    new ConvertDelegate(ToSInt32<sbyte>),       //INT
                    new ConvertDelegate(ToUInt32<sbyte>),       //UINT
                    new ConvertDelegate(ToSInt64<sbyte>),       //LONGLONG
                    new ConvertDelegate(ToUInt64<sbyte>),       //ULONGLONG
                    new ConvertDelegate(ToDouble<sbyte>),       //FLOAT
                    new ConvertDelegate(ToSingle<sbyte>),       //REAL
                    new ConvertDelegate(ToDouble<sbyte>),       //DOUBLE
                    new ConvertDelegate(ToDecimal<sbyte>),      //NUMERIC
                    new ConvertDelegate(ToDecimal<sbyte>),      //DECIMAL
                    new ConvertDelegate(WholeNumberToString),       //CHAR
                    new ConvertDelegate(WholeNumberToString),       //VARCHAR
                    new ConvertDelegate(WholeNumberToString),       //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WCHAR
                    new ConvertDelegate(WholeNumberToString),       //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_SBYTE.
                    new ConvertDelegate(ToIntervalYear<sbyte>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<sbyte>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<sbyte>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<sbyte>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<sbyte>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<sbyte>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_SBYTE.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<byte>),             //BIT
                    new ConvertDelegate(ToSInt8<byte>),           //SBYTE
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToSInt16<byte>),          //SHORT
                    new ConvertDelegate(ToUInt16<byte>),          //USHORT
                    new ConvertDelegate(ToSInt32<byte>),          //INT
                    new ConvertDelegate(ToUInt32<byte>),          //UINT
                    new ConvertDelegate(ToSInt64<byte>),          //LONGLONG
                    new ConvertDelegate(ToUInt64<byte>),          //ULONGLONG
                    new ConvertDelegate(ToDouble<byte>),          //FLOAT
                    new ConvertDelegate(ToSingle<byte>),          //REAL
                    new ConvertDelegate(ToDouble<byte>),          //DOUBLE
                    new ConvertDelegate(ToDecimal<byte>),         //NUMERIC
                    new ConvertDelegate(ToDecimal<byte>),         //DECIMAL
                    new ConvertDelegate(WholeNumberToString),       //CHAR
                    new ConvertDelegate(WholeNumberToString),       //VARCHAR
                    new ConvertDelegate(WholeNumberToString),       //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WCHAR
                    new ConvertDelegate(WholeNumberToString),       //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_UBYTE.
                    new ConvertDelegate(ToIntervalYear<byte>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<byte>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<byte>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<byte>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<byte>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<byte>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_UBYTE.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<short>),            //BIT
                    new ConvertDelegate(ToSInt8<short>),          //SBYTE
                    new ConvertDelegate(ToUInt8<short>),          //BYTE
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToUInt16<short>),         //USHORT
                    new ConvertDelegate(ToSInt32<short>),         //INT
                    new ConvertDelegate(ToUInt32<short>),         //UINT
                    new ConvertDelegate(ToSInt64<short>),         //LONGLONG
                    new ConvertDelegate(ToUInt64<short>),         //ULONGLONG
                    new ConvertDelegate(ToDouble<short>),         //FLOAT
                    new ConvertDelegate(ToSingle<short>),         //REAL
                    new ConvertDelegate(ToDouble<short>),         //DOUBLE
                    new ConvertDelegate(ToDecimal<short>),        //NUMERIC
                    new ConvertDelegate(ToDecimal<short>),        //DECIMAL
                    new ConvertDelegate(WholeNumberToString),       //CHAR
                    new ConvertDelegate(WholeNumberToString),       //VARCHAR
                    new ConvertDelegate(WholeNumberToString),       //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WCHAR
                    new ConvertDelegate(WholeNumberToString),       //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_SHORT.
                    new ConvertDelegate(ToIntervalYear<short>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<short>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<short>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<short>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<short>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<short>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_SHORT.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<ushort>),            //BIT
                    new ConvertDelegate(ToSInt8<ushort>),          //SBYTE
                    new ConvertDelegate(ToUInt8<ushort>),          //BYTE
                    new ConvertDelegate(ToSInt16<ushort>),         //SHORT
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(ToSInt32<ushort>),         //INT
                    new ConvertDelegate(ToUInt32<ushort>),         //UINT
                    new ConvertDelegate(ToSInt64<ushort>),         //LONGLONG
                    new ConvertDelegate(ToUInt64<ushort>),         //ULONGLONG
                    new ConvertDelegate(ToDouble<ushort>),         //FLOAT
                    new ConvertDelegate(ToSingle<ushort>),         //REAL
                    new ConvertDelegate(ToDouble<ushort>),         //DOUBLE
                    new ConvertDelegate(ToDecimal<ushort>),        //NUMERIC
                    new ConvertDelegate(ToDecimal<ushort>),        //DECIMAL
                    new ConvertDelegate(WholeNumberToString),       //CHAR
                    new ConvertDelegate(WholeNumberToString),       //VARCHAR
                    new ConvertDelegate(WholeNumberToString),       //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WCHAR
                    new ConvertDelegate(WholeNumberToString),       //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_USHORT.
                    new ConvertDelegate(ToIntervalYear<ushort>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<ushort>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<ushort>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<ushort>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<ushort>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<ushort>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_USHORT.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<int>),               //BIT
                    new ConvertDelegate(ToSInt8<int>),             //SBYTE  
                    new ConvertDelegate(ToUInt8<int>),             //BYTE
                    new ConvertDelegate(ToSInt16<int>),            //SHORT
                    new ConvertDelegate(ToUInt16<int>),            //USHORT
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(ToUInt32<int>),            //UINT
                    new ConvertDelegate(ToSInt64<int>),            //LONGLONG
                    new ConvertDelegate(ToUInt64<int>),            //ULONGLONG
                    new ConvertDelegate(ToDouble<int>),            //FLOAT
                    new ConvertDelegate(ToSingle<int>),            //REAL
                    new ConvertDelegate(ToDouble<int>),            //DOUBLE
                    new ConvertDelegate(ToDecimal<int>),           //NUMERIC
                    new ConvertDelegate(ToDecimal<int>),           //DECIMAL
                    new ConvertDelegate(WholeNumberToString),          //CHAR
                    new ConvertDelegate(WholeNumberToString),          //VARCHAR
                    new ConvertDelegate(WholeNumberToString),          //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),          //WCHAR
                    new ConvertDelegate(WholeNumberToString),          //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),          //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTEGER.
                    new ConvertDelegate(ToIntervalYear<int>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<int>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<int>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<int>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<int>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<int>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_INTEGER.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<uint>),               //BIT
                    new ConvertDelegate(ToSInt8<uint>),             //SBYTE  
                    new ConvertDelegate(ToUInt8<uint>),             //BYTE
                    new ConvertDelegate(ToSInt16<uint>),            //SHORT
                    new ConvertDelegate(ToUInt16<uint>),            //USHORT
                    new ConvertDelegate(ToSInt32<uint>),            //INT   
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToSInt64<uint>),            //LONGLONG
                    new ConvertDelegate(ToUInt64<uint>),            //ULONGLONG
                    new ConvertDelegate(ToDouble<uint>),            //FLOAT
                    new ConvertDelegate(ToSingle<uint>),            //REAL
                    new ConvertDelegate(ToDouble<uint>),            //DOUBLE
                    new ConvertDelegate(ToDecimal<uint>),           //NUMERIC
                    new ConvertDelegate(ToDecimal<uint>),           //DECIMAL
                    new ConvertDelegate(WholeNumberToString),          //CHAR
                    new ConvertDelegate(WholeNumberToString),          //VARCHAR
                    new ConvertDelegate(WholeNumberToString),          //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),          //WCHAR
                    new ConvertDelegate(WholeNumberToString),          //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),          //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_UINTEGER.
                    new ConvertDelegate(ToIntervalYear<uint>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<uint>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<uint>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<uint>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<uint>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<uint>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_UINTEGER.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<long>),            //BIT
                    new ConvertDelegate(ToSInt8<long>),          //SBYTE  
                    new ConvertDelegate(ToUInt8<long>),          //BYTE 
                    new ConvertDelegate(ToSInt16<long>),         //SHORT
                    new ConvertDelegate(ToUInt16<long>),         //USHORT
                    new ConvertDelegate(ToSInt32<long>),         //INT  
                    new ConvertDelegate(ToUInt32<long>),         //UINT
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToUInt64<long>),        //ULONGLONG
                    new ConvertDelegate(ToDouble<long>),        //FLOAT
                    new ConvertDelegate(ToSingle<long>),        //REAL
                    new ConvertDelegate(ToDouble<long>),        //DOUBLE
                    new ConvertDelegate(ToDecimal<long>),       //NUMERIC
                    new ConvertDelegate(ToDecimal<long>),       //DECIMAL
                    new ConvertDelegate(WholeNumberToString),      //CHAR
                    new ConvertDelegate(WholeNumberToString),      //VARCHAR
                    new ConvertDelegate(WholeNumberToString),      //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),      //WCHAR
                    new ConvertDelegate(WholeNumberToString),      //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),      //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_BIGINT.
                    new ConvertDelegate(ToIntervalYear<long>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<long>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<long>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<long>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<long>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<long>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_BIGINT
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(ToBit<ulong>),            //BIT
                    new ConvertDelegate(ToSInt8<ulong>),          //SBYTE  
                    new ConvertDelegate(ToUInt8<ulong>),          //BYTE 
                    new ConvertDelegate(ToSInt16<ulong>),         //SHORT
                    new ConvertDelegate(ToUInt16<ulong>),         //USHORT
                    new ConvertDelegate(ToSInt32<ulong>),         //INT  
                    new ConvertDelegate(ToUInt32<ulong>),         //UINT
                    new ConvertDelegate(ToSInt64<ulong>),         //LONGLONG
                    new ConvertDelegate(IdenticalConversion), 
                    new ConvertDelegate(ToDouble<ulong>),         //FLOAT
                    new ConvertDelegate(ToSingle<ulong>),         //REAL
                    new ConvertDelegate(ToDouble<ulong>),         //DOUBLE
                    new ConvertDelegate(ToDecimal<ulong>),        //NUMERIC
                    new ConvertDelegate(ToDecimal<ulong>),        //DECIMAL
                    new ConvertDelegate(WholeNumberToString),       //CHAR
                    new ConvertDelegate(WholeNumberToString),       //VARCHAR
                    new ConvertDelegate(WholeNumberToString),       //LONGVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WCHAR
                    new ConvertDelegate(WholeNumberToString),       //WVARCHAR
                    new ConvertDelegate(WholeNumberToString),       //WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_UBIGINT.
                    new ConvertDelegate(ToIntervalYear<ulong>),   //SQL_INTERVAL_YEAR
                    new ConvertDelegate(ToIntervalMonth<ulong>),   //SQL_INTERVAL_MONTH
                    new ConvertDelegate(ToIntervalDay<ulong>),   //SQL_INTERVAL_DAY
                    new ConvertDelegate(ToIntervalHour<ulong>),   //SQL_INTERVAL_HOUR
                    new ConvertDelegate(ToIntervalMinute<ulong>),   //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(ToIntervalSecond<ulong>),   //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_UBIGINT
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(DoubleToBit),               //SQL_BIT
                    new ConvertDelegate(DoubleToSInt8),             //SQL_SBYTE
                    new ConvertDelegate(DoubleToUInt8),             //SQL_UBYTE
                    new ConvertDelegate(DoubleToSInt16),            //SQL_SHORT
                    new ConvertDelegate(DoubleToUInt16),            //SQL_USHORT
                    new ConvertDelegate(DoubleToSInt32),            //SQL_INTEGER
                    new ConvertDelegate(DoubleToUInt32),            //SQL_UINTEGER
                    new ConvertDelegate(DoubleToSInt64),            //SQL_BIGINT
                    new ConvertDelegate(DoubleToUInt64),            //SQL_UBIGINT
                    new ConvertDelegate(IdenticalConversion),       //SQL_FLOAT
                    new ConvertDelegate(ToSingle<double>),          //SQL_REAL
                    new ConvertDelegate(IdenticalConversion),       //SQL_DOUBLE
                    new ConvertDelegate(ToDecimalDouble),           //SQL_NUMERIC
                    new ConvertDelegate(ToDecimalDouble),           //SQL_DECIMAL
                    new ConvertDelegate(DoubleToString),            //SQL_CHAR
                    new ConvertDelegate(DoubleToString),            //SQL_VARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_LONGVARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WVARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_FLOAT.
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND.  not converted from SQL_FLOAT.
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_FLOAT.
                    null
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(SingleToBit),               //SQL_BIT
                    new ConvertDelegate(SingleToSInt8),             //SQL_SBYTE
                    new ConvertDelegate(SingleToUInt8),             //SQL_UBYTE
                    new ConvertDelegate(SingleToSInt16),            //SQL_SHORT
                    new ConvertDelegate(SingleToUInt16),            //SQL_USHORT
                    new ConvertDelegate(SingleToSInt32),            //SQL_INTEGER
                    new ConvertDelegate(SingleToUInt32),            //SQL_UINTEGER
                    new ConvertDelegate(SingleToSInt64),            //SQL_BIGINT
                    new ConvertDelegate(SingleToUInt64),            //SQL_UBIGINT
                    new ConvertDelegate(ToDouble<float>),           //SQL_FLOAT
                    new ConvertDelegate(IdenticalConversion),       //SQL_REAL
                    new ConvertDelegate(ToDouble<float>),           //SQL_DOUBLE
                    new ConvertDelegate(ToDecimalSingle),           //SQL_NUMERIC
                    new ConvertDelegate(ToDecimalSingle),           //SQL_DECIMAL
                    new ConvertDelegate(SingleToString),            //SQL_CHAR
                    new ConvertDelegate(SingleToString),            //SQL_VARCHAR
                    new ConvertDelegate(SingleToString),            //SQL_LONGVARCHAR
                    new ConvertDelegate(SingleToString),            //SQL_WCHAR
                    new ConvertDelegate(SingleToString),            //SQL_WVARCHAR
                    new ConvertDelegate(SingleToString),            //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_REAL.
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND.  not converted from SQL_REAL.
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_REAL.
                    null
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(DoubleToBit),               //SQL_BIT
                    new ConvertDelegate(DoubleToSInt8),             //SQL_SBYTE
                    new ConvertDelegate(DoubleToUInt8),             //SQL_UBYTE
                    new ConvertDelegate(DoubleToSInt16),            //SQL_SHORT
                    new ConvertDelegate(DoubleToUInt16),            //SQL_USHORT
                    new ConvertDelegate(DoubleToSInt32),            //SQL_INTEGER
                    new ConvertDelegate(DoubleToUInt32),            //SQL_UINTEGER
                    new ConvertDelegate(DoubleToSInt64),            //SQL_BIGINT
                    new ConvertDelegate(DoubleToUInt64),            //SQL_UBIGINT
                    new ConvertDelegate(IdenticalConversion),       //SQL_FLOAT
                    new ConvertDelegate(ToSingle<double>),          //SQL_REAL
                    new ConvertDelegate(IdenticalConversion),       //SQL_DOUBLE
                    new ConvertDelegate(ToDecimalDouble),           //SQL_NUMERIC
                    new ConvertDelegate(ToDecimalDouble),           //SQL_DECIMAL
                    new ConvertDelegate(DoubleToString),            //SQL_CHAR
                    new ConvertDelegate(DoubleToString),            //SQL_VARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_LONGVARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WVARCHAR
                    new ConvertDelegate(DoubleToString),            //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_DOUBLE.
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND.  not converted from SQL_DOUBLE.
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_DOUBLE.
                    null
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(DecimalToBit),               //SQL_BIT
                    new ConvertDelegate(DecimalToSInt8),             //SQL_SBYTE
                    new ConvertDelegate(DecimalToUInt8),             //SQL_UBYTE
                    new ConvertDelegate(DecimalToSInt16),            //SQL_SHORT
                    new ConvertDelegate(DecimalToUInt16),            //SQL_USHORT
                    new ConvertDelegate(DecimalToSInt32),            //SQL_INTEGER
                    new ConvertDelegate(DecimalToUInt32),            //SQL_UINTEGER
                    new ConvertDelegate(DecimalToSInt64),            //SQL_BIGINT
                    new ConvertDelegate(DecimalToUInt64),            //SQL_UBIGINT
                    new ConvertDelegate(DecimalToDouble),            //SQL_FLOAT
                    new ConvertDelegate(DecimalToSingle),            //SQL_REAL
                    new ConvertDelegate(DecimalToDouble),            //SQL_DOUBLE
                    new ConvertDelegate(DecimalToDecimal),              //SQL_NUMERIC
                    new ConvertDelegate(DecimalToDecimal),              //SQL_DECIMAL
                    new ConvertDelegate(DecimalToString),       //SQL_CHAR
                    new ConvertDelegate(DecimalToString),       //SQL_VARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_LONGVARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WVARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WLONGVARCHAR
                    null,
                    null,   //SQL_TYPE_DATE 
                    null,   //SQL_TYPE_TIME
                    null,   //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    null,   //SQL_GUID
                    null,
                    new ConvertDelegate(DecimalToIntervalYear),        //SQL_INTERVAL_YEAR
                    new ConvertDelegate(DecimalToIntervalMonth),        //SQL_INTERVAL_MONTH
                    new ConvertDelegate(DecimalToIntervalDay),        //SQL_INTERVAL_DAY
                    new ConvertDelegate(DecimalToIntervalHour),        //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DecimalToIntervalMinute),        //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DecimalToIntervalSecond),        //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_NUMERIC.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(DecimalToBit),               //SQL_BIT
                    new ConvertDelegate(DecimalToSInt8),             //SQL_SBYTE
                    new ConvertDelegate(DecimalToUInt8),             //SQL_UBYTE
                    new ConvertDelegate(DecimalToSInt16),            //SQL_SHORT
                    new ConvertDelegate(DecimalToUInt16),            //SQL_USHORT
                    new ConvertDelegate(DecimalToSInt32),            //SQL_INTEGER
                    new ConvertDelegate(DecimalToUInt32),            //SQL_UINTEGER
                    new ConvertDelegate(DecimalToSInt64),            //SQL_BIGINT
                    new ConvertDelegate(DecimalToUInt64),            //SQL_UBIGINT
                    new ConvertDelegate(DecimalToDouble),            //SQL_FLOAT
                    new ConvertDelegate(DecimalToSingle),            //SQL_REAL
                    new ConvertDelegate(DecimalToDouble),            //SQL_DOUBLE
                    new ConvertDelegate(DecimalToDecimal),              //SQL_NUMERIC
                    new ConvertDelegate(DecimalToDecimal),              //SQL_DECIMAL
                    new ConvertDelegate(DecimalToString),       //SQL_CHAR
                    new ConvertDelegate(DecimalToString),       //SQL_VARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_LONGVARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WVARCHAR
                    new ConvertDelegate(DecimalToString),       //SQL_WLONGVARCHAR
                    null,
                    null,   //SQL_TYPE_DATE 
                    null,   //SQL_TYPE_TIME
                    null,   //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    null,   //SQL_GUID
                    null,
                    new ConvertDelegate(DecimalToIntervalYear),        //SQL_INTERVAL_YEAR
                    new ConvertDelegate(DecimalToIntervalMonth),        //SQL_INTERVAL_MONTH
                    new ConvertDelegate(DecimalToIntervalDay),        //SQL_INTERVAL_DAY
                    new ConvertDelegate(DecimalToIntervalHour),        //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DecimalToIntervalMinute),        //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DecimalToIntervalSecond),        //SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, null //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND.  not converted from SQL_DECIMAL.
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    new ConvertDelegate(StringToBit),           //SQL_BIT
                    new ConvertDelegate(StringToSInt8),         //SQL_SBYTE
                    new ConvertDelegate(StringToUInt8),         //SQL_UBYTE
                    new ConvertDelegate(StringToSInt16),        //SQL_SHORT
                    new ConvertDelegate(StringToUInt16),        //SQL_USHORT
                    new ConvertDelegate(StringToSInt32),        //SQL_INTEGER
                    new ConvertDelegate(StringToUInt32),        //SQL_UINTEGER
                    new ConvertDelegate(StringToSInt64),        //SQL_BIGINT
                    new ConvertDelegate(StringToUInt64),        //SQL_UBIGINT
                    new ConvertDelegate(StringToDouble),        //SQL_FLOAT
                    new ConvertDelegate(StringToSingle),        //SQL_REAL
                    new ConvertDelegate(StringToDouble),        //SQL_DOUBLE
                    new ConvertDelegate(StringToDecimal),       //SQL_NUMERIC
                    new ConvertDelegate(StringToDecimal),       //SQL_DECIMAL
                    new ConvertDelegate(IdenticalConversion),   //SQL_CHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_VARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_LONGVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WVARCHAR
                    new ConvertDelegate(IdenticalConversion),   //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(StringToDate),          //SQL_TYPE_DATE
                    new ConvertDelegate(StringToTime),          //SQL_TYPE_TIME
                    new ConvertDelegate(StringToTimestamp),     //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(StringToGuid),    //SQL_GUID
                    null,
                    new ConvertDelegate(StringToYearInterval),        //INTERVAL_YEAR
                    new ConvertDelegate(StringToMonthInterval),        //INTERVAL_MONTH
                    new ConvertDelegate(StringToDayInterval),        //INTERVAL_DAY
                    new ConvertDelegate(StringToHourInterval),        //INTERVAL_HOUR
                    new ConvertDelegate(StringToMinuteInterval),        //INTERVAL_MINUTE
                    new ConvertDelegate(StringToSecondInterval), //INTERVAL_SECOND
                    new ConvertDelegate(StringToYearToMonthInterval), //INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(StringToDayToHourInterval), //INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(StringToDayToMinuteInterval), //INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(StringToDayToSecondInterval), //INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(StringToHourToMinuteInterval), //INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(StringToHourToSecondInterval), //INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(StringToMinuteToSecondInterval), //INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(StringToDateTimeOffset)
                },

                new ConvertDelegate[43],

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(DateToString),      //SQL_CHAR
                    new ConvertDelegate(DateToString),      //SQL_VARCHAR
                    new ConvertDelegate(DateToString),      //SQL_LONGVARCHAR
                    new ConvertDelegate(DateToString),      //SQL_WCHAR
                    new ConvertDelegate(DateToString),      //SQL_WVARCHAR
                    new ConvertDelegate(DateToString),      //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(IdenticalConversion),  //SQL_TYPE_DATE
                    null,   //SQL_TYPE_TIME
                    new ConvertDelegate(DateToTimestamp), //SQL_TYPE_TIMESTAMP 
                    null, null, null,
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(DateToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(TimeToString),      //SQL_CHAR
                    new ConvertDelegate(TimeToString),      //SQL_VARCHAR
                    new ConvertDelegate(TimeToString),      //SQL_LONGVARCHAR
                    new ConvertDelegate(TimeToString),      //SQL_WCHAR
                    new ConvertDelegate(TimeToString),      //SQL_WVARCHAR
                    new ConvertDelegate(TimeToString),      //SQL_WLONGVARCHAR
                    null,
                    null,  //SQL_TYPE_DATE
                    new ConvertDelegate(IdenticalConversion), //SQL_TYPE_TIME
                    new ConvertDelegate(TimeToTimestamp), //SQL_TYPE_TIMESTAMP 
                    null, null, null,
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    new  ConvertDelegate(TimeToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(TimestampToString),      //SQL_CHAR
                    new ConvertDelegate(TimestampToString),      //SQL_VARCHAR
                    new ConvertDelegate(TimestampToString),      //SQL_LONGVARCHAR
                    new ConvertDelegate(TimestampToString),      //SQL_WCHAR
                    new ConvertDelegate(TimestampToString),      //SQL_WVARCHAR
                    new ConvertDelegate(TimestampToString),      //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(TimestampToDate),  //SQL_TYPE_DATE
                    new ConvertDelegate(TimestampToTime),   //SQL_TYPE_TIME
                    new ConvertDelegate(IdenticalConversion),  //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(TimestampToDateTimeOffset)
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    null, null, null, null, null, null, //SQL_CHAR - SQL_WLONGVARCHAR
                    null,
                    null, null, null, //SQL_TYPE_DATE - SQL_TYPE_TIMESTAMP
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    null, null, null, null, null, null, //SQL_CHAR - SQL_WLONGVARCHAR
                    null,
                    null, null, null, //SQL_TYPE_DATE - SQL_TYPE_TIMESTAMP
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    null, null, null, null, null, null, //SQL_CHAR - SQL_WLONGVARCHAR
                    null,
                    null, null, null, //SQL_TYPE_DATE - SQL_TYPE_TIMESTAMP
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    new ConvertDelegate(IdenticalConversion),
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(GuidToString),      //SQL_CHAR
                    new ConvertDelegate(GuidToString),      //SQL_VARCHAR
                    new ConvertDelegate(GuidToString),      //SQL_LONGVARCHAR
                    new ConvertDelegate(GuidToString),      //SQL_WCHAR
                    new ConvertDelegate(GuidToString),      //SQL_WVARCHAR
                    new ConvertDelegate(GuidToString),      //SQL_WLONGVARCHAR
                    null,
                    null, null, null, //SQL_TYPE_DATE - SQL_TYPE_TIMESTAMP
                    null, null, null,
                    new ConvertDelegate(IdenticalConversion), //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[43],

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(YearIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(YearIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(YearIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(YearIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(YearIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(YearIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(YearIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(YearIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(YearIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(YearIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(YearIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(YearIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(YearIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(YearIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(YearIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(YearIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_YEAR.
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_YEAR
                    new ConvertDelegate(YearIntervalToMonthInterval), //SQL_INTERVAL_MONTH
                    null, //SQL_INTERVAL_DAY
                    null, //SQL_INTERVAL_HOUR
                    null, //SQL_INTERVAL_MINUTE
                    null, //SQL_INTERVAL_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_YEAR_TO_MONTH
                    null, //SQL_INTERVAL_DAY_TO_HOUR
                    null, //SQL_INTERVAL_DAY_TO_MINUTE
                    null, //SQL_INTERVAL_DAY_TO_SECOND
                    null, //SQL_INTERVAL_HOUR_TO_MINUTE
                    null, //SQL_INTERVAL_HOUR_TO_SECOND
                    null, //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(MonthIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(MonthIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(MonthIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(MonthIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(MonthIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(MonthIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(MonthIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(MonthIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(MonthIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(MonthIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(MonthIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(MonthIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(MonthIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(MonthIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(MonthIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(MonthIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_MONTH.
                    new ConvertDelegate(MonthIntervalToYearInterval), //SQL_INTERVAL_YEAR
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_MONTH
                    null, //SQL_INTERVAL_DAY
                    null, //SQL_INTERVAL_HOUR
                    null, //SQL_INTERVAL_MINUTE
                    null, //SQL_INTERVAL_SECOND
                    new ConvertDelegate(MonthIntervalToYearToMonthInterval), //SQL_INTERVAL_YEAR_TO_MONTH
                    null, //SQL_INTERVAL_DAY_TO_HOUR
                    null, //SQL_INTERVAL_DAY_TO_MINUTE
                    null, //SQL_INTERVAL_DAY_TO_SECOND
                    null, //SQL_INTERVAL_HOUR_TO_MINUTE
                    null, //SQL_INTERVAL_HOUR_TO_SECOND
                    null, //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(DayIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(DayIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(DayIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(DayIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(DayIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(DayIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(DayIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(DayIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(DayIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(DayIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(DayIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(DayIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(DayIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(DayIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(DayIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(DayIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_DAY.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY
                    new ConvertDelegate(DayIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DayIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DayIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(DayIntervalToHourInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(DayIntervalToHourInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(DayIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(HourIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(HourIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(HourIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(HourIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(HourIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(HourIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(HourIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(HourIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(HourIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(HourIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(HourIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(HourIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(HourIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(HourIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(HourIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(HourIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_HOUR.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(HourIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(HourIntervalToMinuteInterval),  //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(HourIntervalToSecondInterval),  //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(HourIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(HourIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(HourIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(HourIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(MinuteIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(MinuteIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(MinuteIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(MinuteIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(MinuteIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(MinuteIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(MinuteIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(MinuteIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(MinuteIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(MinuteIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(MinuteIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_MINUTE.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(MinuteIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(MinuteIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(MinuteIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(MinuteIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(MinuteIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(MinuteIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(MinuteIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(MinuteIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null,   //SQL_BIT
                    new ConvertDelegate(SecondIntervalToSInt8),   //SQL_SBYTE
                    new ConvertDelegate(SecondIntervalToUInt8),   //SQL_UBYTE
                    new ConvertDelegate(SecondIntervalToSInt16),  //SQL_SHORT
                    new ConvertDelegate(SecondIntervalToUInt16),  //SQL_USHORT
                    new ConvertDelegate(SecondIntervalToSInt32),  //SQL_INTEGER
                    new ConvertDelegate(SecondIntervalToUInt32),  //SQL_UINTEGER
                    new ConvertDelegate(SecondIntervalToSInt64),  //SQL_BIGINT
                    new ConvertDelegate(SecondIntervalToUInt64),  //SQL_UBIGINT
                    null, null, null, //SQL_FLOAT - SQL_DOUBLE
                    new ConvertDelegate(SecondIntervalToDecimal), //SQL_NUMERIC
                    new ConvertDelegate(SecondIntervalToDecimal), //SQL_DECIMAL
                    new ConvertDelegate(SecondIntervalToString),  //SQL_CHAR
                    new ConvertDelegate(SecondIntervalToString),  //SQL_VARCHAR
                    new ConvertDelegate(SecondIntervalToString),  //SQL_LONGVARCHAR
                    new ConvertDelegate(SecondIntervalToString),  //SQL_WCHAR
                    new ConvertDelegate(SecondIntervalToString),  //SQL_WVARCHAR
                    new ConvertDelegate(SecondIntervalToString),  //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_SECOND.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(SecondIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(SecondIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(SecondIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(SecondIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(SecondIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(SecondIntervalToDayToSecondInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(SecondIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(SecondIntervalToHourToSecondInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(SecondIntervalToMinuteToSecondInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_CHAR
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(YearToMonthIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_YEAR_TO_MONTH.
                    new ConvertDelegate(YearToMonthIntervalToYearInterval), //SQL_INTERVAL_YEAR
                    new ConvertDelegate(YearToMonthIntervalToMonthInterval), //SQL_INTERVAL_MONTH
                    null, //SQL_INTERVAL_DAY
                    null, //SQL_INTERVAL_HOUR
                    null, //SQL_INTERVAL_MINUTE
                    null, //SQL_INTERVAL_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_YEAR_TO_MONTH
                    null, //SQL_INTERVAL_DAY_TO_HOUR
                    null, //SQL_INTERVAL_DAY_TO_MINUTE
                    null, //SQL_INTERVAL_DAY_TO_SECOND
                    null, //SQL_INTERVAL_HOUR_TO_MINUTE
                    null, //SQL_INTERVAL_HOUR_TO_SECOND
                    null, //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_CHAR
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(DayToHourIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_DAY_TO_HOUR.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(DayToHourIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(DayToHourIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DayToHourIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DayToHourIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(DayToHourIntervalToHourInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(DayToHourIntervalToHourInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(DayToHourIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_CHAR
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(DayToMinuteIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_DAY_TO_MINUTE.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(DayToMinuteIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(DayToMinuteIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DayToMinuteIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DayToMinuteIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(DayToMinuteIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(DayToMinuteIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(DayToMinuteIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(DayToMinuteIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_CHAR
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(DayToSecondIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_DAY_TO_SECOND.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(DayToSecondIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(DayToSecondIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(DayToSecondIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(DayToSecondIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(DayToSecondIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(DayToSecondIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(DayToSecondIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(DayToSecondIntervalToHourToSecondInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(DayToSecondIntervalToMinuteToSecondInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_CHAR
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(HourToMinuteIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_HOUR_TO_MINUTE.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(HourToMinuteIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(HourToMinuteIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(HourToMinuteIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(HourToMinuteIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(HourToMinuteIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(HourToMinuteIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(HourToMinuteIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(HourToMinuteIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_CHAR
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(HourToSecondIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_HOUR_TO_SECOND.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(HourToSecondIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(HourToSecondIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(HourToSecondIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(HourToSecondIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(HourToSecondIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(HourToSecondIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(HourToSecondIntervalToDayToSecondInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(HourToSecondIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(HourToSecondIntervalToMinuteToSecondInterval), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_CHAR
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_VARCHAR
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_LONGVARCHAR
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_WCHAR
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_WVARCHAR
                    new ConvertDelegate(MinuteToSecondIntervalToString), //SQL_WLONGVARCHAR
                    null, null, null, null, null, null, null, null, null, //not converted from SQL_INTERVAL_MINUTE_TO_SECOND.
                    null, //SQL_INTERVAL_YEAR
                    null, //SQL_INTERVAL_MONTH
                    new ConvertDelegate(MinuteToSecondIntervalToDayInterval), //SQL_INTERVAL_DAY
                    new ConvertDelegate(MinuteToSecondIntervalToHourInterval), //SQL_INTERVAL_HOUR
                    new ConvertDelegate(MinuteToSecondIntervalToMinuteInterval), //SQL_INTERVAL_MINUTE
                    new ConvertDelegate(MinuteToSecondIntervalToSecondInterval), //SQL_INTERVAL_SECOND
                    null, //SQL_INTERVAL_YEAR_TO_MONTH
                    new ConvertDelegate(MinuteToSecondIntervalToDayToHourInterval), //SQL_INTERVAL_DAY_TO_HOUR
                    new ConvertDelegate(MinuteToSecondIntervalToDayToMinuteInterval), //SQL_INTERVAL_DAY_TO_MINUTE
                    new ConvertDelegate(MinuteToSecondIntervalToDayToSecondInterval), //SQL_INTERVAL_DAY_TO_SECOND
                    new ConvertDelegate(MinuteToSecondIntervalToHourToMinuteInterval), //SQL_INTERVAL_HOUR_TO_MINUTE
                    new ConvertDelegate(MinuteToSecondIntervalToHourToSecondInterval), //SQL_INTERVAL_HOUR_TO_SECOND
                    new ConvertDelegate(IdenticalConversion), //SQL_INTERVAL_MINUTE_TO_SECOND
                    null  //No datetimeoffset
                },

                new ConvertDelegate[] {
                    null, null, null, null, null, null, null, null, null, //SQL_BIT - SQL_UBIGINT
                    null, null, null, null, null, //SQL_FLOAT - SQL_DECIMAL
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_CHAR
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_VARCHAR
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_LONGVARCHAR
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_WCHAR
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_WVARCHAR
                    new ConvertDelegate(DateTimeOffsetToString),      //SQL_WLONGVARCHAR
                    null,
                    new ConvertDelegate(DateTimeOffsetToDate),      //SQL_TYPE_DATE
                    new ConvertDelegate(DateTimeOffsetToTime),      //SQL_TYPE_TIME
                    new ConvertDelegate(DateTimeOffsetToTimestamp),      //SQL_TYPE_TIMESTAMP
                    null, null, null,
                    null, //SQL_GUID
                    null,
                    null, null, null, null, null, null, //SQL_INTERVAL_YEAR - SQL_INTERVAL_SECOND
                    null, null, null, null, null, null, null, //SQL_INTERVAL_YEAR_TO_MONTH - SQL_INTERVAL_MINUTE_TO_SECOND
                    new ConvertDelegate(IdenticalConversion) //datetimeoffset
                }
            };
        }
    }
}
