/*
 * Turns one active filter into a SQL LIKE condition for the queue query. The constructor first
 * resolves the filter's field alias to a table alias and column and writes both back onto the
 * passed filter. GetWhereStatement then builds a prefix match on that column. Subclasses can
 * override either virtual method to build other conditions from the same resolved names.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    public class BaseFilterWhereBuilder : IFilterWhereBuilder
    {
        #region Constructors
        public BaseFilterWhereBuilder(ActiveFilterSummary  filter)
        {
            Filter = filter;
            FillFilterSummary();
        }
        #endregion

        #region Properties
        protected ActiveFilterSummary Filter { get; set; }

        /// <summary>
        /// Alias matching is exact and case-sensitive. Any other alias, including a lower-case
        /// form, falls to table q with the alias itself as column name.
        /// </summary>
        private void FillFilterSummary()
        {
            if (Filter.FieldAlias == "PERSON_NBR")
            {
                Filter.TableName = "person";
                Filter.ColumnName = "person_nbr";
            }
            else if (Filter.FieldAlias == "PROVIDER")
            {
                Filter.TableName = "provider"; 
                Filter.ColumnName = "description";
            }
            else if (Filter.FieldAlias == "LOCATION")
            {
                Filter.TableName = "location"; 
                Filter.ColumnName = "location_name";
            }
            else if (Filter.FieldAlias == "DATESTAMP")
            {
                Filter.TableName = "q"; // Q.[create_timestamp]
                Filter.ColumnName = "create_timestamp";
            }
            else if (Filter.FieldAlias == "DOB_Formatted")
            {
                Filter.TableName = "q"; // Q.[date_of_birth]
                Filter.ColumnName = "date_of_birth";
            }
            else
            {
                Filter.TableName = "q";
                Filter.ColumnName = Filter.FieldAlias;                
            }
        }

        #endregion

        #region Public Interface
        public virtual string GetWhereStatement()
        {
            string fieldString = GetFieldString();
            // Doubling single quotes keeps the value inside the literal: O'Brien becomes
            // 'O''Brien%'. A null value gives LIKE '%', which matches every non-null value.
            string filterValue = (Filter.FilterValue ?? string.Empty).Replace("'", "''");
            string whereStatement = fieldString + " LIKE '" + filterValue + "%' ";
            return whereStatement;
        }
        #endregion

        #region Pretected
        protected virtual string GetFieldString()
        {
            return Filter.TableName + "." + QuoteIdentifier(Filter.ColumnName);
        }

        /// <summary>
        /// Brackets the name and doubles any closing bracket, so a]b becomes [a]]b]. The table
        /// alias is not bracketed.
        /// </summary>
        private static string QuoteIdentifier(string identifier)
        {
            return "[" + (identifier ?? string.Empty).Replace("]", "]]") + "]";
        }
        #endregion



    }
}
