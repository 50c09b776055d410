/*
 * A write-only stream that passes writes, Flush and Close through to a System.IO.Stream target.
 * Write sends the whole array through WriteRange. Reads return -1, seeking and position moves do
 * nothing, RemainingLength is -1, and the flags report writing only.
 */
namespace App.Channels {
internal class StreamSink : StreamBase, IDataStream {
private System.IO.Stream target;

public bool CanSeek() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanRead() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanWrite() {
	bool returnVar;
	returnVar = true;
	return returnVar;
}

public bool HasLength() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanReset() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public void Seek(long count, SeekMode from) {
}

public int Read(byte[] b) {
	int returnVar;
	returnVar = -1;
	return returnVar;
}

public int ReadRange(byte[] b, int off, int len) {
	int returnVar;
	returnVar = -1;
	return returnVar;
}

public void Write(byte[] b) {
	WriteRange(b, 0, b.Length);
}

/// <summary>
/// Bytes go straight to the target with no buffering in this class.
/// </summary>
public void WriteRange(byte[] b, int off, int len) {
	target.Write(b, off, len);
}

public void Advance(long bytes) {
}

public void Retreat(long bytes) {
}

public void MoveTo(int readlimit) {
}

public void Rewind() {
}

public void Close() {
	target.Close();
}

public void Flush() {
	target.Flush();
}

public long RemainingLength() {
	long returnVar;
	returnVar = -1;
	return returnVar;
}
}
}
