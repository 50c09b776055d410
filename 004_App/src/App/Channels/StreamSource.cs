/*
 * A read-only stream over a System.IO.Stream that keeps its own Position in step with the source.
 * Reads add the bytes read to Position, Seek copies the source's position back after moving, and
 * Advance, Retreat, MoveTo and Rewind move by setting the source's absolute position from
 * Position. Seeking, length and reset support all follow the source's CanSeek, and writes do
 * nothing.
 */
namespace App.Channels {
internal class StreamSource : StreamBase, IDataStream {
protected internal System.IO.Stream Source;
/// <summary>
/// Byte offset kept alongside the source; moves are computed from it, so it must match the source's
/// real position.
/// </summary>
protected internal long Position=0;

public bool CanSeek() {
	bool returnVar;
	returnVar = Source.CanSeek;
	return returnVar;
}

public bool CanRead() {
	bool returnVar;
	returnVar = true;
	return returnVar;
}

public bool CanWrite() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool HasLength() {
	bool returnVar;
	returnVar = Source.CanSeek;
	return returnVar;
}

public bool CanReset() {
	bool returnVar;
	returnVar = Source.CanSeek;
	return returnVar;
}

public void Seek(long count, SeekMode from) {
	if(CanSeek()){
		switch(from){
			case SeekMode.CURRENT:
				Source.Seek(count, System.IO.SeekOrigin.Current);
				break;
			case SeekMode.SET:
				Source.Seek(count, System.IO.SeekOrigin.Begin);
				break;
			case SeekMode.END:
				Source.Seek(count, System.IO.SeekOrigin.End);
				break;
		}
		Position = Source.Position;
	}else{
		throw new System.IO.IOException("Seek/reset is not supported.");
	}
}

public int Read(byte[] b) {
	int read = Source.Read(b, 0, b.Length);
	Position += read==-1 ? 0 : read;
	int returnVar = read;
	return returnVar;
}

public int ReadRange(byte[] b, int off, int len) {
	int read = Source.Read(b, off, len);
	Position += read==-1 ? 0 : read;
	int returnVar = read;
	return returnVar;
}

public void Write(byte[] b) {
}

public void WriteRange(byte[] b, int off, int len) {
}

public void Advance(long bytes) {
	Position += bytes;
	Source.Position = Position;
}

public void Retreat(long bytes) {
	Position -= bytes;
	Source.Position = Position;
}

/// <summary>
/// Moves to an absolute offset, e.g. at Position 100 MoveTo(40) retreats by 60.
/// </summary>
public void MoveTo(int readlimit) {
	if(readlimit > Position){
		Advance(readlimit - Position);
	}else{
		Retreat(Position - readlimit);
	}
}

public void Rewind() {
	MoveTo(0);
}

public void Close() {
	Source.Close();
}

public void Flush() {
}

public long RemainingLength() {
	// Bytes left after Position; it reads Source.Length, which a System.IO.Stream supports only
	// when it can seek.
	long returnVar = Source.Length - Position;
	return returnVar;
}
}
}
