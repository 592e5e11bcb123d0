/*
 * Exercises the library's data helpers with a small Person type: setting, reading and invoking
 * members by name, copying a list into a DataTable and back, turning column names into labels,
 * rewriting SELECT text for validation, quoting values and names for SQL, and mapping tables, data
 * types and progress items. Test parallelization is turned off for the whole assembly, so tests
 * that swap Console.Out or write settings never overlap.
 */
using System;
using System.Collections.Generic;
using System.Data;
using DraroTro.Library;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// One reference type, one int that cannot be null and one Nullable DateTime, so the mapping tests
/// cover all three; Greet is the target for InvokeMethod.
/// </summary>
public class Person
{
    public string FirstName { get; set; }
    public int Age { get; set; }
    public DateTime? Born { get; set; }
    public string Greet(string name) { return "Hello " + name; }
}

// Reflection and data mapping, SQL text helpers, progress items.
public class DataTests
{
    [Fact]
    public void ReflectionHelpersReadWriteAndInvokeByName()
    {
        var person = new Person();
        // Age is set from the string "42" yet compares equal to the int 42 below, so SetProperty
        // converts a value to the property's type.
        person.SetProperty("Age", "42");
        SharedMethods.SetProperty(person, "FirstName", "Ann");
        Assert.Equal(42, SharedFunctions.GetProperty(person, "Age"));
        Assert.Equal("Ann", person.GetProperty("FirstName"));
        Assert.Equal("Hello Bob", person.InvokeMethod("Greet", "Bob"));
    }

    [Fact]
    public void ListToDataTableAndBackKeepsValuesAndCaptions()
    {
        IList<Person> people = new List<Person> { new Person { FirstName = "Ann", Age = 30, Born = new DateTime(1990, 5, 1) } };
        DataTable table = people.ToDataTable();
        Assert.Equal("First Name", table.Columns["FirstName"].Caption);
        // The column holds plain DateTime, not DateTime?, because DataTable columns do not accept
        // Nullable types.
        Assert.Equal(typeof(DateTime), table.Columns["Born"].DataType);

        Person back = table.ToList<Person>()[0];
        Assert.Equal("Ann", back.FirstName);
        Assert.Equal(new DateTime(1990, 5, 1), back.Born);

        // A null field gives an empty value, also when errors are not ignored.
        table.Rows.Add("Bob", DBNull.Value, DBNull.Value);
        // Index 1 is the row just added, whose Age and Born are DBNull.
        Person blank = table.ToList<Person>(false, false)[1];
        Assert.Equal(0, blank.Age);
        Assert.Null(blank.Born);

        List<ColumnInfo> infos = table.GetColumnInfos();
        Assert.Contains(infos, c => c.ColumnName == "Age" && c.Label == "Age" && c.DataType == typeof(int));
        // Column information read from a table and from a plain object agree on names and types.
        Assert.Contains(Globals.GetColumnInfos(back), c => c.ColumnName == "Born" && c.DataType == typeof(DateTime));
    }

    [Fact]
    public void LabelsSplitColumnNamesIntoWords()
    {
        Assert.Equal("First Name", Labels.GetLabel("FirstName"));
        Assert.Equal("Last Name", Labels.GetLabel("last_name"));
        Assert.Equal("ID", Labels.GetLabel("ID"));
    }

    [Fact]
    public void ValidationSqlAsksForTheFirstRowOnly()
    {
        // "top 1" goes straight after SELECT and the rest of the text, quoted values included, is
        // kept.
        Assert.Equal("SELECT top 1 Name FROM People WHERE City = 'New York'", SharedFunctions.GetValidationSQL("SELECT Name FROM People WHERE City = 'New York'"));
        // With DISTINCT, "top 1" follows it; an existing "top 10" is replaced, and a count(*)
        // query already gives one row so it is left alone.
        Assert.Equal("select distinct top 1 name from t", SharedFunctions.GetValidationSQL("select distinct name from t"));
        Assert.Equal("select top 1 * from t", SharedFunctions.GetValidationSQL("select top 10 * from t"));
        Assert.Equal("select count(*) from t", SharedFunctions.GetValidationSQL("select count(*) from t"));
        // Text that is not a SELECT is refused with a plain Exception.
        Assert.Throws<Exception>(() => SharedFunctions.GetValidationSQL("delete from t"));
    }

    [Fact]
    public void SqlEncodingQuotesTextDatesAndColumns()
    {
        // Text is quoted with embedded quotes doubled, dates lose their time of day, and booleans
        // and numbers stay bare.
        Assert.Equal("'O''Neil'", SharedFunctions.SqlEncodeValue("O'Neil"));
        Assert.Equal("'2010-11-05'", SharedFunctions.SqlEncodeValue(new DateTime(2010, 11, 5, 13, 0, 0)));
        Assert.Equal("True", SharedFunctions.SqlEncodeValue(true));
        Assert.Equal("12", SharedFunctions.SqlEncodeValue(12));
        // A bracketed table prefix loses its brackets while the column keeps them; a closing
        // bracket inside a name is doubled, as in "b]]c".
        Assert.Equal("pbus.[name]", SharedFunctions.SqlEncodeColumn("[pbus].[name]"));
        Assert.Equal("[name]", SharedFunctions.SqlEncodeColumn("name"));
        Assert.Equal("CAST(FLOOR(CAST(d AS FLOAT)) AS DATETIME)", SharedFunctions.SqlDateEncodeColumn("d"));
        Assert.Equal("[a],[b]]c]", new object[] { "a", "b]c" }.ToSQLFieldString());
        Assert.Equal("'a','b''c'", new[] { "a", "b'c" }.ToSqlCommaDelimitedString());
    }

    [Fact]
    public void SortDirectionsGiveTheirSqlKeyword()
    {
        Assert.Equal("ASC", SharedFunctions.GetDirectionText(eDirection.Ascending));
        Assert.Equal("DESC", Globals.GetDirectionText(eDirection.Descending));
    }

    [Fact]
    public void TablesMapToTheirDatabaseNamesAndKeys()
    {
        Assert.Equal("pbus", eTable.Businesses.ToDraroTroTableName());
        Assert.Equal("icomkey", eTable.Activities.GetLookupKey());
        Assert.Equal("ibusconkey", eTable.Addresses.GetLookupKey());
        Assert.Equal(eDataType.Integer, SharedFunctions.GetDataTypeFomType(typeof(long)));
        Assert.Equal(eDataType.Memo, SharedFunctions.GetDataTypeFromDbType("DBTYPE_WLONGVARCHAR"));
        // Any database type name that is not recognised falls back to Text.
        Assert.Equal(eDataType.Text, SharedFunctions.GetDataTypeFromDbType("anything else"));
    }

    [Fact]
    public void ProgressWithADescriptionIsASuccess()
    {
        // Giving a description is enough for the item to report Success.
        var e = new ProgressEventArgs(40, "Imported");
        Assert.Equal(40, e.ProgressItem.Progress);
        Assert.Equal(eResult.Success, e.ProgressItem.Result.Result);
        Assert.Equal("Imported", e.ProgressItem.Result.Description);
    }
}
