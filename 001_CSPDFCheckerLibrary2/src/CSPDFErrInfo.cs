/*
 * Holds one finding from the PDF checks as an error code, taken from the constants below, and an
 * info text such as a page number, file name or view label.
 */
namespace CSPDFCheckerLibrary2
{
    public class CSPDFErrInfo
    {
        private string sErrId;
        private string sErrInfo;

        /// <summary>
        /// Codes that the checker records in ErrID. Every entry the checker adds uses one of these
        /// values.
        /// </summary>
        public const string PDF_ERRID_READ = "D150001";
        public const string PDF_ERRID_LAYOUT = "D150002";
        public const string PDF_ERRID_FONT = "D150003";
        public const string PDF_ERRID_NOOUTLINES = "D150004";
        public const string PDF_ERRID_LINKOUTLINES = "D150006";
        public const string PDF_ERRID_PAGETHUMB = "D150007";
        public const string PDF_ERRID_ENCRYPT = "D150008";
        public const string PDF_ERRID_STARTPAGE = "D150009";
        public const string PDF_ERRID_OPENACTION = "D150010";
        public const string PDF_ERRID_HIGH_ENCRYPT = "D150011";

        public string ErrID
        {
            get { return this.sErrId; }
            set { this.sErrId = value; }
        }

        public string ErrInfo
        {
            get { return this.sErrInfo; }
            set { this.sErrInfo = value; }
        }
    }
}
