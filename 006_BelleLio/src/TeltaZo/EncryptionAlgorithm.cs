/*
 * Names four symmetric ciphers by number, from DES at 0 to TripleDes at 3.
 */
namespace TeltaZo
{
	public enum EncryptionAlgorithm
	{
		DES = 0,
		Rc2 = 1,
		Rijndael = 2,
		TripleDes = 3
	}
}
