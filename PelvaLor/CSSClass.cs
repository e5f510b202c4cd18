/*
 * Holds one CSS rule read by TemplateParser: the selector text in Name and its declarations in
 * Properties, keyed 0, 1, 2… in the order they appear.
 */
using System;
using System.Collections.Generic;

namespace PelvaLor
{
    public class CSSClass
    {
        #region Private Member Variables
        private Dictionary<int, CSSProperty> m_properties;
        private String m_name;
        #endregion

        #region Public Accessors and Utility Methods
        public Dictionary<int,CSSProperty> Properties
        {
            get
            {
                return m_properties;
            }
            set
            {
                this.m_properties = value;
            }
        }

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

        /// <summary>
        /// Properties starts empty, so the parser can add declarations right away without a null
        /// check.
        /// </summary>
        public CSSClass()
        {
            this.Properties = new Dictionary<int,CSSProperty>();
        }
        #endregion
    }
}
