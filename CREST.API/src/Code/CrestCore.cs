using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Schema;
using CREST.API.Code.Exceptions;
using CREST.API.Code.Interfaces;
using CREST.API.CrestRemoteService;

namespace CREST.API
{
    /// <summary>
    /// Checks documents against the CREST schema that ships inside this assembly (CREST.xsd).
    /// The Uri only names that schema; nothing is fetched from it.
    /// </summary>
    public class CrestCore : ICrestCore
    {
        private readonly XmlSchemaSet m_Schemas = new XmlSchemaSet { XmlResolver = null };

        public CrestCore(Uri schemaUri)
        {
            using (var stream = typeof(CrestCore).Assembly.GetManifestResourceStream("CREST.xsd"))
            using (var reader = XmlReader.Create(stream, new XmlReaderSettings { XmlResolver = null }, schemaUri.AbsoluteUri))
                m_Schemas.Add(null, reader);
        }

        /// <summary>
        /// True for a valid document; otherwise throws InvalidXmlException with every error found.
        /// </summary>
        public bool ValidateXML(string xmlText)
        {
            var errors = new List<string>();
            var settings = new XmlReaderSettings { ValidationType = ValidationType.Schema, Schemas = m_Schemas, XmlResolver = null };
            settings.ValidationEventHandler += (s, e) => errors.Add($"Line {e.Exception.LineNumber}, position {e.Exception.LinePosition}: {e.Message}");
            try
            {
                using (var reader = XmlReader.Create(new System.IO.StringReader(xmlText), settings))
                    while (reader.Read()) { }
            }
            catch (XmlException ex)
            {
                errors.Add(ex.Message);
            }
            if (errors.Count > 0)
                throw new InvalidXmlException(errors);
            return true;
        }

        /// <summary>
        /// The user's PasswordHash is the Base64 SHA-256 of the UTF-8 password.
        /// </summary>
        public bool ValidatePassword(string cleartextPassword, UserDTO user)
        {
            using (var sha = SHA256.Create())
                return user?.PasswordHash == Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(cleartextPassword ?? "")));
        }
    }
}
