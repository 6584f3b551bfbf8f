/*
 * Personnel extension record laid out for XML: 14 text fields and 3 file slots, each slot a name,
 * size and Base64 content triple, with PersonnelID, FieldCount and FileCount also stored as text.
 */
using System.Xml.Serialization;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// XmlSerializer writes and expects the root element as Main instead of the class name; the
    /// class must stay public for XmlSerializer to handle it.
    /// </summary>
    [XmlRoot("Main")]
    public class PersonnelExtend
    {
        /// <summary>
        /// Every property defaults to an empty string, so unused Field_n and file slots serialize
        /// as empty elements instead of being left out, as null strings would be.
        /// </summary>
        public string PersonnelID { get; set; } = string.Empty;
        public string FieldCount { get; set; } = string.Empty;
        public string FileCount { get; set; } = string.Empty;
        public string Field_1 { get; set; } = string.Empty;
        public string Field_2 { get; set; } = string.Empty;
        public string Field_3 { get; set; } = string.Empty;
        public string Field_4 { get; set; } = string.Empty;
        public string Field_5 { get; set; } = string.Empty;
        public string Field_6 { get; set; } = string.Empty;
        public string Field_7 { get; set; } = string.Empty;
        public string Field_8 { get; set; } = string.Empty;
        public string Field_9 { get; set; } = string.Empty;
        public string Field_10 { get; set; } = string.Empty;
        public string Field_11 { get; set; } = string.Empty;
        public string Field_12 { get; set; } = string.Empty;
        public string Field_13 { get; set; } = string.Empty;
        public string Field_14 { get; set; } = string.Empty;
        public string FileName_1 { get; set; } = string.Empty;
        public string FileSize_1 { get; set; } = string.Empty;
        public string FileBase64_1 { get; set; } = string.Empty;
        public string FileName_2 { get; set; } = string.Empty;
        public string FileSize_2 { get; set; } = string.Empty;
        public string FileBase64_2 { get; set; } = string.Empty;
        public string FileName_3 { get; set; } = string.Empty;
        public string FileSize_3 { get; set; } = string.Empty;
        public string FileBase64_3 { get; set; } = string.Empty;
    }
}
