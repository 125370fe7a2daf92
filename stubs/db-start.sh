#!/bin/bash
# Oracle サーバーの代わり（スタンドイン）の MariaDB を localhost で起動し、
# データベース sk5003・ユーザー sk5003/sk5003 を作成して db/schema.sql を読み込む。
# 何度実行しても害はない。（インストールは行わない：mariadb-server は導入済みのこと）
set -e
cd "$(dirname "$0")/.."

# 未起動なら起動（systemd なし）
if ! mariadb-admin ping >/dev/null 2>&1; then
    service mariadb start
fi
for i in $(seq 1 30); do
    mariadb-admin ping >/dev/null 2>&1 && break
    sleep 1
done

# データベース・ユーザー作成
mariadb -e "CREATE DATABASE IF NOT EXISTS sk5003 CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'sk5003'@'localhost' IDENTIFIED BY 'sk5003';
GRANT ALL PRIVILEGES ON sk5003.* TO 'sk5003'@'localhost';"

# スキーマ読込み
mariadb --default-character-set=utf8mb4 sk5003 < db/schema.sql
