' Stand-in for the licence library SKeyLicenzaEsterometro2021 (not to be had): it stores and reads back the licence, and recognises no licence, trial or number.
Imports System.Security.Cryptography
Imports System.Text

Namespace SKeyLicenzaEsterometro2021

    Public Class Licenza
        Private Const Sezione As String = "SKeyLicenzaEsterometro2021"

        Public Property NLicenza As String = ""

        ' The key format of the real library is not known, so no number is recognised: not as a
        ' licence, not as a trial, not as multi-company.
        Public ReadOnly Property mLicenza As Boolean

        ' This machine's code: 16 uppercase hex digits taken from the machine name.
        Public Function CodiceMacchinaRilevato() As String
            Dim Impronta() As Byte
            Using Md5 As MD5 = MD5.Create()
                Impronta = Md5.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant()))
            End Using
            Return BitConverter.ToString(Impronta, 0, 8).Replace("-", "")
        End Function

        Public Sub SalvaLicenza()
            SaveSetting(Sezione, "Licenza", "NLicenza", NLicenza)
        End Sub

        ' Reads the stored licence back into NLicenza and returns it ("" when none).
        Public Function RecuperaLicenza() As String
            NLicenza = GetSetting(Sezione, "Licenza", "NLicenza", "")
            Return NLicenza
        End Function

        Public Function RecuperaGUID() As String
            Return GetSetting(Sezione, "Licenza", "GUID", "")
        End Function

        Public Sub ControlloLicenza()
        End Sub

        Public Function VerificaNumeroLicenza() As Boolean
            Return False
        End Function

        Public Function RestuisciM15GG() As Boolean
            Return False
        End Function

        Public Function RestituiscimDataAttivazione() As Date
            Return Date.MinValue
        End Function

        Public Function RestuisciMultiAzienda() As Boolean
            Return False
        End Function
    End Class

End Namespace
