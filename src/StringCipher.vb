''' <summary>
''' Encrypts and decrypts strings with AES in CBC mode and PKCS7 padding, deriving both key and IV
''' from the MD5 hash of the password's UTF-16 bytes. Encrypt turns the text's UTF-16 bytes into
''' Base64 ciphertext, and Decrypt reverses each step, so it recovers the text only with the same
''' password. Each call builds its own cipher objects and shares no state.
''' </summary>
Module StringCipher
    ''AES加密函数
    Friend Function Encrypt(ByVal text As String, ByVal password As String) As String
        ''创建一个AES对象
        Dim aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create(StringTable.GetString(1655777347))
        ''构造一个MD5对象 用来作为 密钥和IV
        ''密钥和IV需要使用相同 如果密钥为16字节 则IV也必须为16字节 我们这里使用MD5系列方法 字节数组的大小为16字节
        Dim keyBytes() As Byte = (New System.Security.Cryptography.MD5CryptoServiceProvider()).ComputeHash(System.Text.Encoding.Unicode.GetBytes(password))
        ''设置BlockSize
        ''使用CBC模式需要将BlockSize设置为密钥的大小 密钥是16字节 所以这里设置成128
        aes.BlockSize = keyBytes.Length * 8
        ''设置密钥
        aes.Key = keyBytes
        ''设置IV 
        aes.IV = keyBytes
        ''设置加密模式 这里使用CBC模式
        aes.Mode = System.Security.Cryptography.CipherMode.CBC
        ''设置Padding
        aes.Padding = System.Security.Cryptography.PaddingMode.PKCS7
        ''创建一个加密转换接口
        Dim transform As System.Security.Cryptography.ICryptoTransform = aes.CreateEncryptor
        Dim buffer() As Byte = Nothing
        Dim result As String = Nothing
        ''加密
        buffer = System.Text.Encoding.Unicode.GetBytes(text)
        ' PKCS7 always adds 1 to 16 bytes, so the output length is the next multiple of 16 above
        ' the input length: "abc" is 6 UTF-16 bytes, padded to 16, giving 24 Base64 characters.
        ' Empty text still yields one 16-byte block.
        result = Convert.ToBase64String(transform.TransformFinalBlock(buffer, 0, buffer.Length))
        Return result
    End Function

    ''AES解密函数
    Friend Function Decrypt(ByVal text As String, ByVal password As String) As String
        ''创建一个AES对象
        Dim aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create(StringTable.GetString(1655777347))
        ''构造一个MD5对象 用来作为 密钥和IV
        ''密钥和IV需要使用相同 如果密钥为16字节 则IV也必须为16字节 我们这里使用MD5系列方法 字节数组的大小为16字节
        Dim keyBytes() As Byte = (New System.Security.Cryptography.MD5CryptoServiceProvider()).ComputeHash(System.Text.Encoding.Unicode.GetBytes(password))
        ''设置BlockSize
        ''使用CBC模式需要将BlockSize设置为密钥的大小 密钥是16字节 所以这里设置成128
        aes.BlockSize = keyBytes.Length * 8
        ''设置密钥
        aes.Key = keyBytes
        ''设置IV 
        aes.IV = keyBytes
        ''设置加密模式 这里使用CBC模式
        aes.Mode = System.Security.Cryptography.CipherMode.CBC
        ''设置Padding
        aes.Padding = System.Security.Cryptography.PaddingMode.PKCS7
        ''创建一个解密转换接口
        Dim transform As System.Security.Cryptography.ICryptoTransform = aes.CreateDecryptor
        Dim buffer() As Byte = Nothing
        Dim result As String = Nothing
        ''解密
        buffer = Convert.FromBase64String(text)
        ' Text that is not valid Base64 throws in FromBase64String above. A different password
        ' usually fails the padding check here with a CryptographicException rather than returning
        ' text.
        result = System.Text.Encoding.Unicode.GetString(transform.TransformFinalBlock(buffer, 0, buffer.Length))
        Return result
    End Function
End Module
