using System;
using System.Text;
using System.Security.Cryptography;

namespace PS_Enc
{
	public class KeyGen
	{
	
		private String sSourceData;
		private Byte[] tmpSource;
		private Byte[] tmpHash;
	
		public KeyGen()
		{
		}

	
		public void generateKey(String userid)
		{
			//Create a byte array from source data.
			tmpSource = ASCIIEncoding.ASCII.GetBytes(userid);

			//Compute hash based on source data.
			tmpHash = new MD5CryptoServiceProvider().ComputeHash(tmpSource);
		}
	
		public String outputString()
		{
			
			StringBuilder output = new StringBuilder(tmpHash.Length);
			for (int i = 0; i <= tmpHash.Length - 1; i++)
			{
				output.Append(tmpHash[i].ToString("X2"));
			}
			return output.ToString();
		}
	
		public System.Object Compare(String refHas)
		{
			KeyGen keyGen = this;
			//If No Difference (i.e. Equal), Return = 0
			return String.Compare(keyGen.outputString(), refHas);
		}
	}
}
