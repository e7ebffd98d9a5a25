/*
 * Holds process-wide static state (user, machine, working mode, drive and folder paths) that is
 * shared through public fields, plus two helpers that read the current user name without its
 * domain and the machine name.
 */
using Microsoft.VisualBasic;
using System;
using System.Windows.Forms;

namespace OE_CAMBIO_SERVIDOR_MYSQL
{
	internal sealed class Variables_Globales
	{
		public static string Usuario_Win;
		public static string Maquina;
		public static short iModoTrabajo;
		public const short MODO_TRABAJO_EN_LOCAL = 1;
		public const short MODO_TRABAJO_EN_SERVIDOR = 2;

		public static bool bActivateMain;
		public static short Nivel_Usuario;
		public static string Nid_Usuario;
		public static string Nom_Usuario;
		public static string Pwd_Usuario;
		public static string User_MySQL;
		public const string sUnidad_LOCAL = "C:";
		public const string sUnidad_PRIVABEX10 = @"\\fileserver-a.example\DISCOC";
		public const string sUnidad_SERVIDOR = @"\\fileserver-b.example\DISCOD";
		public static string Unidad_Servidor;
		public static string Unidad_Copias;
		public const string DIR_BAT = @"\mysql\";
		public const string DIR_CONFIG = @"\Drasara\Config\";
		public static int SiNo;

		public static string Leer_Nombre_Usuario()
		{
			int iDominio = 0;
			string sRetNombreUsuario = null;
			string sNombreUsuarioRed = null;

			sNombreUsuarioRed = My.MyProject.User.Name;
			if (Strings.Trim(sNombreUsuarioRed) == "")
			{
				sNombreUsuarioRed = Environment.UserName;
			}
			// InStrRev gives a 1-based position, or 0 when there is no backslash; the checked cast
			// throws OverflowException past 32767.
			iDominio = checked((short)(Strings.InStrRev(sNombreUsuarioRed, @"\", -1, CompareMethod.Binary)));
			if (iDominio != 0)
			{
				sRetNombreUsuario = Strings.Mid(sNombreUsuarioRed, checked(iDominio + 1));
			}
			else
			{
				sRetNombreUsuario = sNombreUsuarioRed;
			}
			return sRetNombreUsuario;
		}

		/// <summary>
		/// Returns "" when reading the name throws, because the exception is swallowed.
		/// </summary>
		public static string Leer_Nombre_Maquina()
		{
			string sRetnombremaquina = "";
			try
			{
				sRetnombremaquina = My.MyProject.Computer.Name;
			}
			catch (Exception)
			{
			}

			return sRetnombremaquina;
		}
	}

}
