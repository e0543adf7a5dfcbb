/*
 * Carries a caption; frmProgressBar shows it when it is passed as the progress user state.
 */
using System;
namespace oblavia
{
    public class frmProgressUserState
    {
        private String m_Caption;
        public String Caption
        {
            get { return m_Caption; }
            set { m_Caption = value; }
        }
    }
}
