/*
 * Declares two enums: optional item categories (None is zero) and a single-member unit.
 */
namespace Midarel.St{
	public enum OptionalCategory{
		None,
		CeilingPanel,
		Accessory,
		Connector,
		ExtensionCable
	}
	public enum Unit{
		Empty
	}
}
