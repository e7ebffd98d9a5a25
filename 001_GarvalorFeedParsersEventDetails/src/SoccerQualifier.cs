/*
 * Reads one qualifier child node into an id, a qualifier type id and an optional text value.
 * Initialize first sets -1, -1 and an empty string, so a missing value attribute leaves Value
 * empty rather than null. A missing or non-numeric id or qualifier_id is logged and rethrown;
 * SoccerEvent catches that and skips the qualifier.
 */
using System;
using System.Xml;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails
{
    public class SoccerQualifier : ISoccerQualifier
    {
        #region Im
        private ILog _logger;

        private int _id;
        private int _qualifier_id;
        private string _value;
        #endregion

        public SoccerQualifier(XmlNode qualifierXML)
        {
            // Initialize runs before the try block so the logger exists for the catch.
            Initialize();
            try
            {
                _id = int.Parse(qualifierXML.Attributes.GetNamedItem("id").Value);
                _qualifier_id = int.Parse(qualifierXML.Attributes.GetNamedItem("qualifier_id").Value);
                if (qualifierXML.Attributes.GetNamedItem("value") != null)
                {
                    _value = qualifierXML.Attributes.GetNamedItem("value").Value;
                }
            }
            catch (Exception ex)
            {
                _logger.Error("Error parsing Qualifier node", ex);
                throw;
            }
        }

        #region destructor
        ~SoccerQualifier()
        {
        }
        #endregion

        #region Initialization
        private void Initialize()
        {
            _logger = LogManager.GetLogger(GetType().Name);
            _id = -1;
            _qualifier_id = -1;
            _value = string.Empty;
        }
        #endregion

        /// <summary>
        /// For example, prints "qualifier_id:140, value:73.4".
        /// </summary>
        public override string ToString()
        {
            return string.Format("qualifier_id:{0}, value:{1}",
                _qualifier_id, _value);
        }

        #region Accessors
        public int Id
        {
            get { return _id; }
        }

        public int QualifierId
        {
            get { return _qualifier_id; }
        }

        public string Value
        {
            get { return _value; }
        }
        #endregion
    }
}
