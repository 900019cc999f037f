2.0.1
http://updates.example/updates/client/
http://updates.example/updates/client/crc.txt
