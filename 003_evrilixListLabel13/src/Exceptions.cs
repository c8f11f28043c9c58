using System;
using System.Runtime.InteropServices;
using System.Text;

// Exceptions of the wrapper and LLException.CheckReturn, which turns a negative return code of the
// engine into one of them. The codes the engine (and the stand-in in stubs/cmll13) returns:
//   -998 page full / call again, -996 end of a group or child table: results, not errors
//   -2 bad parameter, -3 a file cannot be created, -4 project file missing,
//   -44 buffer too small, -55 table or relation unknown, -99 aborted by the user,
//   -101 language not available; any other negative code is an error as well.

namespace evrilix.ListLabel13
{
    public class ListLabelException : Exception
    {
        public ListLabelException(string message) : base(message) { }
    }

    public class LL_CannotCreateTempFile_Exception : ListLabelException
    {
        public LL_CannotCreateTempFile_Exception(string message) : base(message) { }
    }

    public class LL_CfgNotFound_Exception : ListLabelException
    {
        public LL_CfgNotFound_Exception(string message) : base(message) { }
    }

    public class LL_Expression_Exception : ListLabelException
    {
        public LL_Expression_Exception(string message) : base(message) { }
    }

    public class LL_InvalidOperation_Exception : ListLabelException
    {
        public LL_InvalidOperation_Exception(string message) : base(message) { }
    }

    public class LL_NoData_Exception : ListLabelException
    {
        public LL_NoData_Exception(string message) : base(message) { }
    }

    public class LL_NoDestination_Exception : ListLabelException
    {
        public LL_NoDestination_Exception(string message) : base(message) { }
    }

    public class LL_NoWebDesigner_Exception : ListLabelException
    {
        public LL_NoWebDesigner_Exception(string message) : base(message) { }
    }

    public class LL_Parameter_Exception : ListLabelException
    {
        public LL_Parameter_Exception(string message) : base(message) { }
    }

    public class LL_UnknownProperty_Exception : ListLabelException
    {
        public LL_UnknownProperty_Exception(string message) : base(message) { }
    }

    public static class LLException
    {
        [DllImport("cmll13.dll", ExactSpelling = true, EntryPoint = "_LlGetErrortextA@12", CharSet = CharSet.Ansi)]
        static extern int _LlGetErrortext(int nIndex, StringBuilder pszBuffer, int nBufSize);

        /// <summary>
        /// Returns the code when it is a result (0 or more, -998, -996); throws for an error code,
        /// with the engine's text for it as the message.
        /// </summary>
        public static int CheckReturn(int returnValue)
        {
            if (returnValue >= 0 || returnValue == -998 || returnValue == -996)
                return returnValue;

            StringBuilder s = new StringBuilder(1024);
            _LlGetErrortext(returnValue, s, s.Capacity);
            string message = string.Format("List & Label error {0}: {1}", returnValue, s);

            switch (returnValue)
            {
                case -2:
                    throw new LL_Parameter_Exception(message);
                case -3:
                    throw new LL_CannotCreateTempFile_Exception(message);
                case -4:
                    throw new LL_CfgNotFound_Exception(message);
                default:
                    throw new ListLabelException(message);
            }
        }
    }
}
