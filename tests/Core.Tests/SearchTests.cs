/*
 * Checks how CyreRa search criteria produce SQL fragments and Dapper parameters, and how
 * FileFactory and DocumentFactory place those fragments into whole queries. Each criterion
 * suffixes its parameter names with its own UniqueID, so several criteria can add to one
 * DynamicParameters without clashing. The tests add parameters with BuildParameters, read the
 * fragment with Where, then look for that exact fragment inside the factory's query. FileQuery
 * wraps the given criteria in a FileFilter and returns the inner file select.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Core.DAL.Factories;
using Core.Models;
using Core.Models.Enums;
using Core.Models.Filters;
using Core.Models.Interfaces;
using CyreRa.FieldValueCriteria;
using CyreRa.FileSearchCriteria;
using Dapper;
using Xunit;
using DocStatusCriteria = CyreRa.DocumentSearchCriteria.StatusCriteria;

namespace Core.Tests
{
    // Criteria of CyreRa build their SQL and parameters; Core.DAL puts them into the search.
    public class SearchTests
    {
        /// <summary>
        /// The field list gives the definitions that field-based criteria need. The sort test
        /// passes field 9 as a date field so that the query joins FileFieldDate.
        /// </summary>
        static string FileQuery(List<Field> fields, params IFileSearchCriteria[] criteria) =>
            new FileFactory().GetFilesSQL_Inside_Select(new FileFilter { FileSearchCriterias = criteria.ToList() }, fields);

        [Fact]
        public void FileSearchJoinsCriteriaTextAndParameters()
        {
            var project = new ProjectIDCriteria(7);
            var docDate = new DocDateCriteria(new DateTime(2020, 1, 1), new DateTime(2020, 2, 1), DocDateFilterProperty.DocumentDate);
            var p = new DynamicParameters();
            project.BuildParameters(p);
            docDate.BuildParameters(p);
            string id = docDate.UniqueID;
            // Parameter names appear in the order BuildParameters was called: the project first,
            // then the document date's From and To.
            Assert.Equal(new[] { "ProjectID_" + project.UniqueID, "DocDateFrom_" + id, "DocDateTo_" + id }, p.ParameterNames);
            Assert.Contains($"D.DocumentDate >= @DocDateFrom_{id} AND D.DocumentDate <= @DocDateTo_{id}", docDate.Where());

            string sql = FileQuery(new List<Field>(), project, docDate);
            // A file-level criterion such as the project goes straight into the WHERE clause on
            // the F alias.
            Assert.Contains("WHERE" + Environment.NewLine + "F.ProjectID = @ProjectID_" + project.UniqueID, sql);
            // A document-level criterion is not applied to files directly; its fragment is nested
            // in a FileID IN subquery.
            Assert.Contains("AND F.FileID IN (\r\n" + docDate.Where() + ")", sql);
        }

        [Fact]
        public void NegatedValueExcludesAndPlainValueIncludes()
        {
            // A leading "!" negates the value, so the criterion's subquery is joined with NOT IN
            // instead of IN.
            var not = new StringCriteria(5, "!abc~", false);
            var plain = new StringCriteria(5, "abc", false);
            string sql = FileQuery(new List<Field>(), not, plain);
            Assert.Contains("AND F.FileID NOT IN (\r\n" + not.Where() + ")", sql);
            Assert.Contains("AND F.FileID IN (\r\n" + plain.Where() + ")", sql);
            var p = new DynamicParameters();
            plain.BuildParameters(p);
            // A plain value is bound with "%" appended, so "abc" becomes "abc%" and matches by
            // prefix.
            Assert.Equal("abc%", p.Get<string>("PropertyValue_" + plain.UniqueID));
        }

        [Fact]
        public void SearchWithoutFileLevelCriteriaParsesAndKeepsItsOrder()
        {
            var plain = new StringCriteria(5, "abc", false);
            string sql = FileQuery(new List<Field>(), plain);
            // With no file-level criterion, the WHERE starts with 1=1 so every nested criterion
            // can begin with AND.
            Assert.Contains("WHERE 1=1" + Environment.NewLine + "AND F.FileID IN (", sql);
            Assert.EndsWith("ORDER BY FileRange.RowNum" + Environment.NewLine, sql);
            // With no criteria at all, 1=1 is the whole condition and the FileRange subquery
            // closes right after it.
            Assert.Contains("WHERE 1=1" + Environment.NewLine + ") AS FileRange", FileQuery(new List<Field>()));
            // DocumentFactory follows the same 1=1 rule and ends its query with ordering by
            // DocumentRange.RowID.
            string docs = new DocumentFactory().GetDocumentsSQL(new DocumentFilter { DocumentSearchCriterias = new List<IDocumentSearchCriteria>() });
            Assert.Contains("WHERE 1=1", docs);
            Assert.EndsWith("ORDER BY DocumentRange.RowID" + Environment.NewLine, docs);
        }

        [Fact]
        public void PipedValueInPercentsBindsEachPiece()
        {
            // A value containing "|" is split into pieces. Each piece is bound as
            // PipedValues_{id}_{n}, counted from 0 and added after the FieldID parameter. Here
            // that gives pieces 0 and 1 for "%a|b%".
            var piped = new StringCriteria(5, "%a|b%", false);
            var p = new DynamicParameters();
            piped.BuildParameters(p);
            string id = piped.UniqueID;
            Assert.Contains($"@PipedValues_{id}_1", piped.Where());
            Assert.Equal(new[] { "FieldID_" + id, $"PipedValues_{id}_0", $"PipedValues_{id}_1" }, p.ParameterNames);
        }

        [Fact]
        public void SortCriterionOrdersByFieldAndAddsNoFilter()
        {
            var sort = new FieldSortCriteria(9, SearchDirections.Descending);
            string sql = FileQuery(new List<Field> { new Field { FieldID = 9, FieldNumber = 1, Type = FieldType.DateField } }, sort);
            // Sorting joins the field's date table with LEFT JOIN and orders descending, so it
            // reorders files without filtering them.
            Assert.Contains("ORDER BY FF_9.DateValue DESC", sql);
            Assert.Contains("LEFT JOIN FileFieldDate FF_9", sql);
            Assert.DoesNotContain("AuditID", sql);
        }

        [Fact]
        public void DateCriteriaNeedABound()
        {
            var open = new FileDateCriteria(new DateTime(2021, 5, 1), null, FileDateFilterProperty.LabelPrintedDate);
            // With only a From date, the fragment holds just the >= condition.
            Assert.Equal($"F.LabelPrintedDate >= @FileDateFrom_{open.UniqueID}", open.Where().Trim());
            var none = new DocDateCriteria(null, null, DocDateFilterProperty.CreatedDate);
            // A date criterion with neither bound fails when its parameters are built, not when it
            // is constructed.
            Assert.Throws<ArgumentNullException>(() => none.BuildParameters(new DynamicParameters()));
            // Assert.Throws<Exception> passes only for exactly System.Exception, so a project ID
            // of 0 must raise that base type and not a subclass.
            Assert.Throws<Exception>(() => new ProjectIDCriteria(0).BuildParameters(new DynamicParameters()));
        }

        [Fact]
        public void DocumentStatusGroupsExpandToTheirLists()
        {
            // JalneVan's default document filter status is ActiveOrArchived.
            var filter = new DocumentFilter { DocumentSearchCriterias = new List<IDocumentSearchCriteria> { new DocStatusCriteria(DocumentStatus.ActiveOrArchived) } };
            // A status group is written as an IN list of literal values inside the SQL, not as
            // parameters.
            Assert.Contains("(D.Status IN (1,2,4,5,500,509,510,519,520,529,590,599))", new DocumentFactory().GetDocumentsSQL(filter));

            var none = new DocStatusCriteria(DocumentStatus.None);
            var p = new DynamicParameters();
            none.BuildParameters(p);
            // The None status adds no parameter and an empty fragment, so it filters nothing.
            Assert.Empty(p.ParameterNames);
            Assert.Equal("", none.Where());
            var one = new DocStatusCriteria(DocumentStatus.Archived);
            // A single status is compared through one parameter named after the criterion's
            // UniqueID.
            Assert.Equal("(D.Status = @Status_" + one.UniqueID + ")", one.Where());
        }
    }
}
