/*
 * Event data that carries either a text message or a progress pair of total and record number.
 * Whichever constructor is not used leaves its fields at null or zero, and only Message can change
 * later.
 */
using System;

namespace oblavia
{
    public class ModuleArgs : EventArgs
    {
        private string msg;
        private int ct;
        private int num;
        public int Total
        {
            get { return ct; }
        }
        public int RecordNumber
        {
            get { return num; }
        }
        public string Message
        {
            get { return msg; }
            set { msg = value; }
        }
        public ModuleArgs(string str)
        {
            msg = str;
        }
        public ModuleArgs(int total, int rcrdnum)
        {
            ct = total;
            num = rcrdnum;
        }
    }
}
