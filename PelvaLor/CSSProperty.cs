/*
 * Holds one CSS declaration as two strings; TemplateParser fills Name with the trimmed property
 * name and Value with the trimmed text after the colon, minus its final semicolon.
 */
using System;

namespace PelvaLor
{
    public class CSSProperty
    {
        #region Private Member Variables
        private String m_name;
        private String m_value;
        #endregion

        #region Public Accessors
        public String Name
        {
            get
            {
                return m_name;
            }
            set
            {
                this.m_name = value;
            }
        }

        public String Value
        {
            get
            {
                return m_value;
            }
            set
            {
                this.m_value = value;
            }
        }
        #endregion
    }
}
