using System.Collections.Generic;

namespace GvErrPdf
{
    /// <summary>
    /// The font of one column of one table: InfoType is "Mode" + the table's ID, Col the column
    /// index, made from the table's ColFontName and ColFontSize.
    /// </summary>
    public class CiTextFont
    {
        public string InfoType;
        public int Col;
        public iTextSharp.text.Font Font;

        public CiTextFont(string infoType, int col, string fontName, int fontSize)
        {
            InfoType = infoType;
            Col = col;
            Font = iTextSharp.text.FontFactory.GetFont(fontName, iTextSharp.text.pdf.BaseFont.IDENTITY_H, false, fontSize);
        }
    }

    public class CiTextFontList
    {
        public List<CiTextFont> cifont = new List<CiTextFont>();

        /// <summary>
        /// The column's font, or null where the table sets none for that column.
        /// </summary>
        public iTextSharp.text.Font getItextFont(string InfoType, int col)
        {
            CiTextFont f = cifont.Find(c => c.InfoType == InfoType && c.Col == col);
            return f == null ? null : f.Font;
        }
    }
}
