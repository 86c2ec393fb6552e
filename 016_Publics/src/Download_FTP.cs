/*
 * Downloads one file over FTP into the application's startup folder, using the host, file name and
 * folder set by the constructor. Download asks GetFtpResponse for a binary, active-mode response
 * and copies its stream to a local file in 2048-byte chunks. Both methods share the errorTimes
 * counter. The first failure in either method waits two seconds and calls Download again. Any
 * later failure shows the exception message in a message box instead of throwing.
 */
using System;
using System.Windows.Forms;
using System.Net;
using System.IO;
using System.Threading;

namespace Publics
{
    public class Download_FTP
    {
        private string url;
        private string fileName;
        private string filePath;
        /// <summary>
        /// Set to 0 only in the constructor, so one instance retries at most once across all its
        /// calls.
        /// </summary>
        private int errorTimes;

        /// <summary>
        /// 返回FTP的连接对象
        /// </summary>
    private FtpWebResponse  GetFtpResponse(string url)
        {
            FtpWebResponse ftpResponse=null;
            try
            {
                FtpWebRequest ftpRequest = (FtpWebRequest)WebRequest.Create(new Uri("ftp://" + url));
                ftpRequest.Method = WebRequestMethods.Ftp.DownloadFile;
                ftpRequest.UseBinary = true;
                // Active mode, in which the server opens the data connection back to this client.
                ftpRequest.UsePassive = false;
                ftpResponse = (FtpWebResponse)ftpRequest.GetResponse();
            }
            catch (Exception ex)
           {
               if (errorTimes == 0)
               {
                   errorTimes += 1;
                   Thread.Sleep(2000);
                   Download();
               }
               else
               {
                   MessageBox.Show(ex.Message);
               }
           }
          return ftpResponse;
        }

        /// <summary>
        /// 下载FTP文件
        /// </summary>
        public void Download()
       {
           FtpWebResponse ftpResponse = null;
           Stream stream = null;
           FileStream outputStream = null;
           ftpResponse = GetFtpResponse(url + "/" + fileName);

           try
           {
               stream = ftpResponse.GetResponseStream(); 
               // FileMode.Create overwrites any existing local file with the same name.
               outputStream = new FileStream(filePath + "\\" + fileName, FileMode.Create);   
               long size = ftpResponse.ContentLength;
               int bufferSize = 2048;
               int lenRead;
               byte[] buffer = new byte[bufferSize];
               lenRead = stream.Read(buffer,0,bufferSize);
               // Read returns 0 at the end of the stream. Writing lenRead bytes keeps a short
               // final chunk from being padded.
               while (lenRead > 0)
               {
                   outputStream.Write(buffer, 0, lenRead);
                   lenRead = stream.Read(buffer, 0, bufferSize);
               }
           }
           catch (Exception ex)
           {
               if (errorTimes == 0)
               {
                   errorTimes += 1;
                   // The partial file is closed before the retry so that the nested Download can
                   // recreate it.
                   if (outputStream != null)
                   {
                       outputStream.Close();
                       outputStream = null;
                   }
                   Thread.Sleep(2000);
                   Download();
               }
               else
               {
                   MessageBox.Show(ex.Message);
               }
           }
           finally 
           {
               if (ftpResponse != null)
                   ftpResponse.Close();
               if (stream != null)
                   stream.Close();
               if (outputStream != null)
                   outputStream.Close();
           }


       }

        /// <summary>
        /// 构造函数，设置默认参数
        /// </summary>
        public Download_FTP()
        {
            this.url = "10.100.201.251";
            this.fileName = "SetData.mdb";
            this.filePath = Application.StartupPath ;
            this.errorTimes = 0;
        }
    }
}
