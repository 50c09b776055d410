// The readers of the service's responses and their small companions: the sink and listener
// interfaces the operations implement, the temp-table reader, the report/attachment file access
// and the stream an operation writes a download into. The JSON and XML row readers themselves
// are RowWriter (RowWriter.cs) and LineItemReader (LineItemReader.cs) over ResponseRowReader.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace App.Channels {
  /// <summary>Receives the rows a response reader finds: one at a time in the context's current
  /// output record, or in lists when the reader is given a batch size.</summary>
  internal partial interface IReportSink {
    void ProcessRow(OperationContext context);
    void ProcessResults(ItemList<DataRecord> records);
  }

  /// <summary>A reader that follows a paged response as it arrives.</summary>
  internal partial interface IPagedReader {
    LoggingException GetError();
    void Finish();
    int GetTotalCount();
    bool IsComplete();
  }

  /// <summary>Receives the body of a response chunk by chunk while it is read (kind 1 is body data).</summary>
  internal partial interface IChunkListener {
    void ReceiveChunk(int kind, long offset, int length, byte[] data);
  }

  /// <summary>Receives the raw chunks of a response as the executor reads them (type 1 is body data).</summary>
  internal partial interface IBinaryChunkHandler {
    void OnBinaryChunk(int type, long offset, int length, byte[] data);
  }

  /// <summary>Makes the free-standing records the readers and operations fill.</summary>
  internal static partial class ReportFactory {
    public static DataRecord CreateRecord() {
      return new DataRecord();
    }
  }

  /// <summary>A forward-only reader over the rows of a table (a temp table the statement filled).</summary>
  internal partial class DataReader {
    private readonly string[] columns;
    private readonly IList<object[]> rows;
    private int position = -1;

    public DataReader(string[] columns, IList<object[]> rows) {
      this.columns = columns ?? new string[0];
      this.rows = rows ?? new List<object[]>();
    }

    public DataReader(System.Data.DataTable table) {
      columns = new string[table.Columns.Count];
      for (int i = 0; i < columns.Length; i++) {
        columns[i] = table.Columns[i].ColumnName;
      }
      rows = new List<object[]>();
      foreach (System.Data.DataRow row in table.Rows) {
        rows.Add(row.ItemArray);
      }
    }

    /// <summary>Moves to the next row; false past the last.</summary>
    public bool Read() {
      if (position < rows.Count) {
        position++;
      }
      return position < rows.Count;
    }

    public string[] GetColumnNames() {
      return (string[])columns.Clone();
    }

    /// <summary>The index of a column, matched without regard to case; -1 when there is none.</summary>
    public int GetOrdinal(string name) {
      for (int i = 0; i < columns.Length; i++) {
        if (string.Equals(columns[i], name, StringComparison.OrdinalIgnoreCase)) {
          return i;
        }
      }
      return -1;
    }

    /// <summary>The current row's value as text; null for a null, a missing column or no row.</summary>
    public string GetString(int index) {
      if (position < 0 || position >= rows.Count || index < 0) {
        return null;
      }
      object[] row = rows[position];
      if (index >= row.Length || row[index] == null || row[index] is DBNull) {
        return null;
      }
      object value = row[index];
      if (value is DateTime) {
        return ((DateTime)value).ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture);
      }
      if (value is bool) {
        return (bool)value ? "true" : "false";
      }
      return Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
    }
  }

  /// <summary>Reads the rows of a temp table (#TEMP...) into records, as the statements that insert
  /// line items or child rows from one hand them on.</summary>
  internal static partial class TempTableReader {
    /// <summary>One record a row, holding the row's non-empty values by column name (with
    /// skipEmpty false, empty values too). column and childTable name what the rows are read for;
    /// the rows themselves are the whole temp table. withNulls keeps null values as empty
    /// strings.</summary>
    public static DataRecord[] ReadRows(ErrorHandler2 handler, string tempTable, string column, string childTable, bool skipEmpty, bool withNulls) {
      DataReader reader = handler.Open(CData.Sql.SqlTable.CreateBuilder(tempTable).Build());
      List<DataRecord> records = new List<DataRecord>();
      if (reader == null) {
        return records.ToArray();
      }
      string[] names = reader.GetColumnNames();
      while (reader.Read()) {
        DataRecord record = ReportFactory.CreateRecord();
        for (int i = 0; i < names.Length; i++) {
          string value = reader.GetString(i);
          if (value == null && withNulls) {
            value = "";
          }
          if (value == null || (skipEmpty && value.Length == 0)) {
            continue;
          }
          record.Set(names[i], value);
        }
        records.Add(record);
      }
      return records.ToArray();
    }
  }

  /// <summary>The files the operations read and write: report schema files, downloaded
  /// attachments and PDFs, files to upload.</summary>
  internal static partial class ReportFileWriter {
    /// <summary>Writes text (UTF-8, no byte-order mark) to a file, creating its folder; appends when asked.</summary>
    public static void WriteText(OperationContext context, string text, string path, int mode, bool append) {
      EnsureFolder(path);
      Encoding utf8 = new UTF8Encoding(false);
      if (append) {
        File.AppendAllText(path, text ?? "", utf8);
      } else {
        File.WriteAllText(path, text ?? "", utf8);
      }
    }

    /// <summary>Writes bytes to a file, creating its folder and replacing what was there.</summary>
    public static void WriteBytes(OperationContext context, byte[] data, string path, int mode) {
      EnsureFolder(path);
      File.WriteAllBytes(path, data ?? new byte[0]);
    }

    /// <summary>The whole content of a file.</summary>
    public static byte[] ReadBytes(OperationContext context, string path, int mode) {
      try {
        return File.ReadAllBytes(path);
      } catch (IOException ex) {
        throw new LoggingException("500", "Unable to read the file " + path + ": " + ex.Message);
      } catch (UnauthorizedAccessException ex) {
        throw new LoggingException("500", "Unable to read the file " + path + ": " + ex.Message);
      }
    }

    private static void EnsureFolder(string path) {
      string folder = Path.GetDirectoryName(Path.GetFullPath(path));
      if (!string.IsNullOrEmpty(folder) && !Directory.Exists(folder)) {
        Directory.CreateDirectory(folder);
      }
    }
  }

  /// <summary>A stream handed to an operation under "stream:..." (a download's destination or an
  /// upload's content).</summary>
  internal partial class StreamTarget {
    private readonly Stream stream;

    public StreamTarget(Stream stream) {
      this.stream = stream;
    }

    public Stream BaseStream {
      get { return stream; }
    }

    public void Write(byte[] data, int offset, int count) {
      stream.Write(data, offset, count);
      stream.Flush();
    }

    /// <summary>Writes all the bytes given.</summary>
    public void WriteAll(byte[] data) {
      if (data != null) {
        Write(data, 0, data.Length);
      }
    }
  }
}
