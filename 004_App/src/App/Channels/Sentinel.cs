/*
 * An empty internal class with only a public no-argument constructor.
 */
namespace App.Channels {
internal class Sentinel {
public Sentinel() {
}
}
}
