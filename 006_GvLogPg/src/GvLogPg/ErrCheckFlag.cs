/*
 * Holds a mode text, a message and two integer check values, set either through properties or
 * parsed from one delimited string by the second constructor.
 */
using System;
using System.Windows.Forms;

namespace GvLogPg
{
    /// <summary>
    /// チェックフラグ情報
    /// </summary>
    public class ErrCheckFlag
    {
        private int _envcheck = 0;
        private int _setcheck = 0;
        private string _mode = "";
        private string _msg = "";

        public string mode
        {
            get { return this._mode; }
            set { this._mode = value; }
        }

        public string msg
        {
            get { return this._msg; }
            set { this._msg = value; }
        }

        public int envcheck
        {
            get { return this._envcheck; }
            set { this._envcheck = value; }
        }

        public int setcheck
        {
            get { return this._setcheck; }
            set { this._setcheck = value; }
        }

        public ErrCheckFlag() { }
        public ErrCheckFlag(string errmsg)
        {
            // Splits on the full-width colon and reads parts 0 to 3 as mode, envcheck, setcheck
            // and message; "M：1：0：text" gives "M", 1, 0 and "text". Fewer than four parts throws
            // IndexOutOfRangeException, non-integer parts throw FormatException, and text after a
            // fourth delimiter is dropped.
            string[] moto = errmsg.Split(new string[] { "：" }, StringSplitOptions.None);
            
            this._mode = moto[0];
            this._envcheck = int.Parse(moto[1]);
            this._setcheck = int.Parse(moto[2]);
            this._msg = moto[3];
        }
    }
}
