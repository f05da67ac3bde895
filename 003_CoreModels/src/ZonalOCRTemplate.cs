/*
 * Holds a zonal OCR template's settings: matching flags, a version, creator and dates, a name, a
 * page, a location, a type and a barcode flag. It also holds index zones, dynamic matching values,
 * an attached document, page removal settings and a page limit. It has no constructor, so its
 * lists and object references are null and its dates are default(DateTime), unlike the models that
 * set a fixed default date.
 */
using System;
using System.Collections.Generic;
using Core.Models.Enums;

namespace Core.Models
{
    public class ZonalOCRTemplate
    {
        public bool IsDocumentType { get; set; }
        public long ProjectID { get; set; }
        public bool MatchZoneKeyWordOnly { get; set; }
        public bool MatchZoneLogic { get; set; }
        public string Version { get; set; }
        public string CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime LastModified { get; set; }
        public string Name { get; set; }
        public int Page { get; set; }
        public Location Location { get; set; }
        public string Type { get; set; }
        public bool HasBarCode { get; set; }
        public List<IndexZone> IndexZones { get; set; }
        public List<MatchingValueDynamic> MatchingValueDynamics { get; set; }
        public Document Document { get; set; }
        public PageRemoval PageRemoval { get; set; }
        public int MaxPageCount { get; set; }
    }
}
